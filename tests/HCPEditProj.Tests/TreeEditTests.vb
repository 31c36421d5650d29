''' <summary>Jobs 2 to 8: adding, inserting, the exception flag, renaming, changing, deleting, moving.</summary>
Public Class TreeEditTests
    ''' <summary>
    ''' The root is the tree's first top-level node, and the tests never add a second one.
    ''' </summary>
    Private Shared Function Root(frm As HCPEditorMainFrm) As TreeNode
        Return frm.ListTree.Nodes(0)
    End Function

    ''' <summary>
    ''' Selects parent, clicks the item and returns the one child that was not there before. Single
    ''' throws if the click adds no direct child or more than one, so this fits only items that add
    ''' exactly one child to parent. Children nested under the new node do not count.
    ''' </summary>
    Private Shared Function Add(frm As HCPEditorMainFrm, parent As TreeNode, item As MenuItem) As TreeNode
        Dim before = parent.Nodes.Cast(Of TreeNode).ToList()
        frm.ListTree.SelectedNode = parent
        item.PerformClick()
        Return parent.Nodes.Cast(Of TreeNode).Single(Function(n) Not before.Contains(n))
    End Function

    <Fact>
    Public Sub EachAddMenuBuildsItsItemAndChildren()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Dim man = Add(frm, Root(frm), frm.AddManage)
                Assert.Equal({"Event", "Manage", "0"}, {man.Text, Hcp(man).Type.ToString, man.ImageIndex.ToString})

                Dim yn = Add(frm, Root(frm), frm.AddSelect)
                Assert.Equal(HCPObjClass.HCPType.CaseSelection, Hcp(yn).Type)
                ' A selection item arrives with two patterns, Yes and No.
                Assert.Equal({"Yes", "No"}, Texts(yn))
                Assert.All(yn.Nodes.Cast(Of TreeNode), Sub(n) Assert.Equal(HCPObjClass.HCPType.CasePattern, Hcp(n).Type))
                frm.ListTree.SelectedNode = yn
                ' AddCasePtn is enabled with a CaseSelection selected and disabled with a Manage
                ' selected, as the check further down shows.
                Assert.True(frm.AddCasePtn.Enabled)
                Dim ptn = Add(frm, yn, frm.AddCasePtn)
                Assert.Equal({"Case", "CasePattern"}, {ptn.Text, Hcp(ptn).Type.ToString})

                Dim cas = Add(frm, Root(frm), frm.AddCase)
                Assert.Equal({"Case"}, Texts(cas))
                frm.ListTree.SelectedNode = man
                Assert.False(frm.AddCasePtn.Enabled)

                ' Both loop kinds get an EOF Manage child with the exception flag set. That child
                ' holds an "(EOF)" ExceptionCase and an "Exception" Jump.
                For Each loopItem In {frm.AddWhile, frm.AddDoWhile}
                    Dim rep = Add(frm, Root(frm), loopItem)
                    Dim eof = rep.Nodes(0)
                    Assert.Equal({"EOF", "Manage", "True"}, {eof.Text, Hcp(eof).Type.ToString, Hcp(eof).IsException.ToString})
                    Assert.Equal({"(EOF);ExceptionCase", "Exception;Jump"}, eof.Nodes.Cast(Of TreeNode).Select(Function(n) Hcp(n).ToString))
                Next
                ' The last root child comes from AddDoWhile, so that command builds an
                ' EndCheckRepetition.
                Assert.Equal(HCPObjClass.HCPType.EndCheckRepetition, Hcp(Root(frm).LastNode).Type)

                Assert.Equal(HCPObjClass.HCPType.SubRoutine, Hcp(Add(frm, Root(frm), frm.AddSub)).Type)
            End Sub)
    End Sub

    <Fact>
    Public Sub ASecondReturnJumpOrExceptionCaseIsRefused()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Dim parent = Add(frm, Root(frm), frm.AddManage)
                Dim ret = Add(frm, parent, frm.AddSubRet)
                Assert.Equal(HCPObjClass.HCPType.SubReturn, Hcp(ret).Type)
                Assert.True(Hcp(parent).HasReturn)
                For Each item In {frm.AddSubRet, frm.AddJump}
                    Ui.Answer(DialogResult.OK)
                    frm.ListTree.SelectedNode = parent
                    ' AddJump is clicked twice: the first click adds a jump and the second is
                    ' refused. AddSubRet is clicked once, because the Return added above already
                    ' exists. Together they give the two refusals checked next.
                    If item Is frm.AddJump Then item.PerformClick()
                    item.PerformClick()
                Next
                Assert.Equal({"追加不可", "追加不可"}, Ui.Shown)
                Assert.Equal({"Jump", "Return"}, Texts(parent).OrderBy(Function(t) t))

                frm.ListTree.SelectedNode = parent
                ' AddExCase stays disabled until SetExc flags the parent. The first click then
                ' adds a case, and the second is refused after the OK answer, which brings
                ' Ui.Shown to three entries.
                Assert.False(frm.AddExCase.Enabled)
                frm.SetExc.PerformClick()
                Assert.True(frm.AddExCase.Enabled)
                frm.AddExCase.PerformClick()
                Ui.Answer(DialogResult.OK)
                frm.AddExCase.PerformClick()
                Assert.Equal(1, parent.Nodes.Cast(Of TreeNode).Count(Function(n) Hcp(n).Type = HCPObjClass.HCPType.ExceptionCase))
                Assert.Equal(3, Ui.Shown.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub UnderAnEndCheckLoopOrBeforeAReturnTheNewItemGoesBeforeTheLastChild()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Dim rep = Add(frm, Root(frm), frm.AddDoWhile)
                frm.ListTree.SelectedNode = rep
                frm.AddManage.PerformClick()
                ' Under the end-check loop the new item goes before EOF, so EOF stays last. Under
                ' the first-check loop below it goes after EOF.
                Assert.Equal({"Event", "EOF"}, Texts(rep))

                Dim head = Add(frm, Root(frm), frm.AddWhile)
                frm.ListTree.SelectedNode = head
                frm.AddManage.PerformClick()
                Assert.Equal({"EOF", "Event"}, Texts(head))

                Dim parent = Add(frm, Root(frm), frm.AddManage)
                Add(frm, parent, frm.AddSubRet)
                frm.ListTree.SelectedNode = parent
                frm.AddSub.PerformClick()
                ' With a Return present, the new SubRoutine goes in before it, so Return stays the
                ' last child.
                Assert.Equal({"SubRoutine", "Return"}, Texts(parent))
            End Sub)
    End Sub

    <Fact>
    Public Sub InsertModePutsTheNewItemBeforeTheSelectedOne()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Dim first = Add(frm, Root(frm), frm.AddSub)
                frm.InsModeChk.Checked = True
                frm.ListTree.SelectedNode = first
                frm.AddWhile.PerformClick()
                ' In insert mode the new loop goes before the selected SubRoutine, and its own EOF
                ' child is still built.
                Assert.Equal({"Repeat", "SubRoutine"}, Texts(Root(frm)))
                Assert.Equal("EOF", Root(frm).Nodes(0).Nodes(0).Text)
                frm.ListTree.SelectedNode = Root(frm)
                frm.AddManage.PerformClick()
                ' With the root selected in insert mode nothing is added, because the root has no
                ' parent to insert into.
                Assert.Equal(2, Root(frm).Nodes.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheExceptionMenuAndToolbarToggleFlipTheFlag()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Dim item = Add(frm, Root(frm), frm.AddManage)
                frm.ListTree.SelectedNode = item
                frm.SetExc.PerformClick()
                Assert.True(Hcp(item).IsException)
                ' And evaluates all three flags: the toolbar button, the menu check mark and the
                ' enabled exception-case button.
                Assert.True(frm.FnBarExc.Pushed And frm.SetExc.Checked And frm.FnBarECase.Enabled)
                ' Pushed is set to False before the click is raised, as a real click on a toggle
                ' button changes Pushed first. After the click the flag is cleared and both
                ' exception-case commands are disabled.
                frm.FnBarExc.Pushed = False
                Ui.Raise(frm.ItmBar, "OnButtonClick", New ToolBarButtonClickEventArgs(frm.FnBarExc))
                Assert.False(Hcp(item).IsException)
                Assert.False(frm.AddExCase.Enabled Or frm.FnBarECase.Enabled)

                ' The jump button adds a Jump as the last child of the selected item.
                Ui.Raise(frm.ItmBar, "OnButtonClick", New ToolBarButtonClickEventArgs(frm.FnBarJump))
                Assert.Equal(HCPObjClass.HCPType.Jump, Hcp(item.LastNode).Type)

                ' With nothing selected, SetExc changes no flag.
                RightClickEmptySpace(frm)
                frm.SetExc.PerformClick()
                Assert.False(Hcp(item).IsException)
            End Sub)
    End Sub

    <Fact>
    Public Sub RenamingKeepsEveryLineAndShowsTheFirst()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Dim item = Add(frm, Root(frm), frm.AddManage)
                frm.ListTree.SelectedNode = item
                ' The node shows only the first line, while the stored name keeps every line.
                frm.hcpNameTxt.Text = "A" & vbCrLf & "B"
                Assert.Equal("A", item.Text)
                Assert.Equal("A" & vbCrLf & "B", Hcp(item).Name)
                frm.ChangeName.PerformClick()
                ' A label edit replaces only the first line. A Nothing label, as from a cancelled
                ' edit, leaves the name as it was.
                Ui.Raise(frm.ListTree, "OnAfterLabelEdit", New NodeLabelEditEventArgs(item, "C"))
                Assert.Equal("C" & vbCrLf & "B", Hcp(item).Name)
                Ui.Raise(frm.ListTree, "OnAfterLabelEdit", New NodeLabelEditEventArgs(item, Nothing))
                Assert.Equal("C" & vbCrLf & "B", Hcp(item).Name)

                ' ProcessCmdKey is protected on Control, so it is reached through reflection.
                ' Ctrl+V in the name box must add no entry to Ui.Shown.
                Dim processCmdKey = GetType(Control).GetMethod("ProcessCmdKey", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                processCmdKey.Invoke(frm.hcpNameTxt, {New Message(), Keys.Control Or Keys.V})
                Assert.Empty(Ui.Shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub ChangingTheTypeChangesTypeAndIconUnlessASecondReturnOrJump()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Dim item = Add(frm, Root(frm), frm.AddManage)
                frm.ListTree.SelectedNode = item
                frm.CngToFstRep.PerformClick()
                ' Each change sets both the type and the icon: index 3 for FirstCheckRepetition
                ' and 7 for SubReturn.
                Assert.Equal({"FirstCheckRepetition", "3"}, {Hcp(item).Type.ToString, item.ImageIndex.ToString})
                frm.CngToRet.PerformClick()
                Assert.Equal({"SubReturn", "7"}, {Hcp(item).Type.ToString, item.ImageIndex.ToString})
                Assert.True(Hcp(Root(frm)).HasReturn)
                frm.CngToMan.PerformClick()
                ' Changing the Return back to Manage clears the root's HasReturn. Changing it to
                ' Return again restores it, so the root then has both a return and a jump.
                Assert.False(Hcp(Root(frm)).HasReturn)
                frm.CngToRet.PerformClick()

                Add(frm, Root(frm), frm.AddJump)
                For Each change In {frm.CngToRet, frm.CngToJmp}
                    Dim other = Add(frm, Root(frm), frm.AddManage)
                    frm.ListTree.SelectedNode = other
                    Ui.Answer(DialogResult.OK)
                    change.PerformClick()
                    ' With a return and a jump already present, turning another Manage into either
                    ' is refused. Its type and icon stay Manage and 0.
                    Assert.Equal({"Manage", "0"}, {Hcp(other).Type.ToString, other.ImageIndex.ToString})
                Next
                Assert.Equal({"変更不可", "変更不可"}, Ui.Shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub DeletingAsksAndRefusesTheRootAndTheLastCase()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Dim cas = Add(frm, Root(frm), frm.AddCase)
                Dim ret = Add(frm, Root(frm), frm.AddSubRet)
                frm.ListTree.SelectedNode = ret
                Ui.Answer(DialogResult.Cancel)
                frm.DeleteItem.PerformClick()
                Assert.Equal(2, Root(frm).Nodes.Count)
                Ui.Answer(DialogResult.OK)
                ' Cancel keeps the item and OK deletes it. Deleting the Return clears the root's
                ' return, so a new Return can be added straight away.
                frm.DeleteItem.PerformClick()
                Assert.Equal(1, Root(frm).Nodes.Count)
                Assert.Equal("Return", Add(frm, Root(frm), frm.AddSubRet).Text)

                ' Neither the root nor a case's only pattern may be deleted. Each refusal follows
                ' the two earlier confirmations in Ui.Shown.
                For Each refused In {Root(frm), cas.Nodes(0)}
                    frm.ListTree.SelectedNode = refused
                    Ui.Answer(DialogResult.OK)
                    frm.DeleteItem.PerformClick()
                Next
                Assert.Equal(1, cas.Nodes.Count)
                Assert.Equal(1, frm.ListTree.Nodes.Count)
                Assert.Equal({"確認", "確認", "禁止事項", "禁止事項"}, Ui.Shown)

                frm.ListTree.SelectedNode = cas
                Ui.Answer(DialogResult.OK)
                ' The whole case, with its last pattern, can be deleted.
                frm.DeleteItem.PerformClick()
                Assert.Equal({"Return"}, Texts(Root(frm)))

                frm.ListTree.SelectedNode = Root(frm)
                ' The root is flagged as an exception so that AddExCase is enabled. For both Jump
                ' and ExceptionCase the loop adds, deletes and adds again, and the second add
                ' succeeds only if the delete cleared the root's flag.
                frm.SetExc.PerformClick()
                For Each item In {frm.AddJump, frm.AddExCase}
                    frm.ListTree.SelectedNode = Add(frm, Root(frm), item)
                    Ui.Answer(DialogResult.OK)
                    frm.DeleteItem.PerformClick()
                    Add(frm, Root(frm), item)
                Next
                ' Sorting by length gives a fixed order: Jump (4), Return (6), (Exception) (11).
                Assert.Equal({"Jump", "Return", "(Exception)"}, Texts(Root(frm)).OrderBy(Function(t) t.Length))

                RightClickEmptySpace(frm)
                ' With nothing selected, Delete removes nothing.
                frm.DeleteItem.PerformClick()
                Assert.Equal(3, Root(frm).Nodes.Count)
            End Sub)
    End Sub

    ''' <summary>A right-click below the last node, where the program clears the selection.</summary>
    Private Shared Sub RightClickEmptySpace(frm As HCPEditorMainFrm)
        ' A right-button press at x 5, 5 pixels above the bottom of the client area, below the
        ' last node of these small trees.
        Ui.Raise(frm.ListTree, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, frm.ListTree.ClientSize.Height - 5, 0))
        Assert.Null(frm.ListTree.SelectedNode)
    End Sub

    ''' <summary>The screen point on a node's label, where a drag event over it is raised.</summary>
    Private Shared Function PointOn(frm As HCPEditorMainFrm, target As TreeNode) As Point
        ' Two pixels into the label, halfway down it using integer division. The point is
        ' converted to screen coordinates, which is what DragEventArgs carries.
        Return frm.ListTree.PointToScreen(New Point(target.Bounds.X + 2, target.Bounds.Y + target.Bounds.Height \ 2))
    End Function

    Private Shared Sub Drop(frm As HCPEditorMainFrm, moved As TreeNode, target As TreeNode, keys As Integer)
        Dim p = PointOn(frm, target)
        ' keys is the KeyState value of the drag, in which 8 is the Ctrl key bit and 0 means no
        ' key is held.
        Ui.Raise(frm.ListTree, "OnDragDrop", New DragEventArgs(New DataObject(moved), keys, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move))
    End Sub

    <Fact>
    Public Sub DragAndDropMovesTheSubtreeAndItsFlags()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Dim a = Add(frm, Root(frm), frm.AddManage)
                Dim b = Add(frm, Root(frm), frm.AddSub)
                Dim jmp = Add(frm, a, frm.AddJump)
                Dim ret = Add(frm, a, frm.AddSubRet)
                frm.ListTree.ExpandAll()

                ' With Ctrl held, the Return dropped on b goes beside b under the root instead of
                ' into it. HasReturn moves from a to the root.
                Drop(frm, ret, b, 8)
                Assert.Equal({"Event", "Return", "SubRoutine"}, Texts(Root(frm)))
                Assert.Equal({False, True, False}, {Hcp(a).HasReturn, Hcp(Root(frm)).HasReturn, Hcp(b).HasReturn})

                ' With no key held the Jump becomes a child of b, and HasJump moves from a to b.
                Drop(frm, jmp, b, 0)
                Assert.Equal("Jump", b.Nodes(0).Text)
                Assert.Equal({False, True}, {Hcp(a).HasJump, Hcp(b).HasJump})

                frm.ListTree.ExpandAll()
                ' Dropping b onto its own child changes nothing.
                Drop(frm, b, b.Nodes(0), 0)
                Assert.Equal({"Event", "Return", "SubRoutine"}, Texts(Root(frm)))

                ' The last root child, b, dropped onto a becomes a's child and keeps its Jump
                ' under it.
                Drop(frm, Root(frm).LastNode, a, 0)
                Assert.Equal({"Event", "Return"}, Texts(Root(frm)))
                Assert.Equal("Jump", a.Nodes(0).Nodes(0).Text)

                ' Dropping a onto the root with Ctrl leaves the order unchanged.
                Drop(frm, a, Root(frm), 8)
                Assert.Equal({"Event", "Return"}, Texts(Root(frm)))
                frm.ListTree.SelectedNode = a
                frm.SetExc.PerformClick()
                Drop(frm, Add(frm, a, frm.AddExCase), Root(frm), 0)
                ' Moving the exception case to the root moves HasExceptionRequirement from a to
                ' the root.
                Assert.Equal({False, True}, {Hcp(a).HasExceptionRequirement, Hcp(Root(frm)).HasExceptionRequirement})

                Dim p = PointOn(frm, a)
                Dim over As New DragEventArgs(New DataObject("text"), 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move)
                Ui.Raise(frm.ListTree, "OnDragOver", over)
                ' Dragged data that is not a tree node gets the effect None, so it cannot be
                ' dropped.
                Assert.Equal(DragDropEffects.None, over.Effect)
            End Sub)
    End Sub
End Class
