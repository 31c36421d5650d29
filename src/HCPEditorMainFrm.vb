' Edits an HCP chart held as a tree and renders, prints, saves and loads it. Each TreeView node
' carries an HCPObjClass in its Tag, with a type, a name that may span several lines, and flags
' for exception, return, jump and exception-case children. Menu, toolbar and drag-and-drop
' handlers change the tree through AddHCPObj, InsertHCPObj and ChangeItem, which keep the parent's
' HasReturn, HasJump and HasExceptionRequirement flags current; adding refuses a second return,
' jump or exception case under one parent. SetToolMenu then enables the commands allowed for the
' node about to be selected. DrawHCPEvent walks the tree twice, measuring and then painting into a
' bitmap, and PrintPage tiles that bitmap over pages; save and open use a line format of level,
' type code and name.
Imports System.Text
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Public Class HCPEditorMainFrm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' These dialogs are created once with the form and reused by every ShowDialog, so values
    ''' entered in them persist for later dialogs and for printing.
    ''' </summary>
    Private hdrFtrFrm As New HdrFtrStupFrm
    Private verInfFrm As New VerInfoFrm
    Private pageSetup As New HcpPageSetupDialog
    ''' <summary>
    ''' hcpWidth is the side of one chart symbol in pixels, and every offset in drawing, sizing and
    ''' printing is derived from it; SizeUpDown_ValueChanged replaces all three fields together.
    ''' </summary>
    Private hcpWidth As Integer = 16
    ''' <summary>
    ''' Division with / yields a Double, which is rounded when stored in an Integer field; with the
    ''' default 16 this gives 8 here and 2 for hcpSpace.
    ''' </summary>
    Private halfhcpWidth As Integer = hcpWidth / 2
    Private hcpSpace As Integer = hcpWidth / 8


#Region "HCPメニュー関係"
    ''' <summary>
    ''' These handlers pass only the type and the default label for the new node; CallingAddHCPObj
    ''' decides between adding under the selected node and inserting before it.
    ''' </summary>
    Private Sub AddManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddManage.Click
        CallingAddHCPObj(HCPObjClass.HCPType.Manage, Me.ListTree.SelectedNode, "Event")
    End Sub

    ''' <summary>
    ''' A Yes/No selection is created as a CaseSelection that already holds two case patterns, "Yes"
    ''' and "No" (see AddHCPObj).
    ''' </summary>
    Private Sub AddSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSelect.Click
        CallingAddHCPObj(HCPObjClass.HCPType.Selection, Me.ListTree.SelectedNode, "Select")
    End Sub

    ''' <summary>
    ''' A case selection starts with a single "Case" pattern, and further patterns are added with
    ''' AddCasePtn.
    ''' </summary>
    Private Sub AddCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCase.Click
        CallingAddHCPObj(HCPObjClass.HCPType.CaseSelection, Me.ListTree.SelectedNode, "Select")
    End Sub

    Private Sub AddCasePtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCasePtn.Click
        CallingAddHCPObj(HCPObjClass.HCPType.CasePattern, Me.ListTree.SelectedNode, "Case")
    End Sub

    Private Sub AddWhile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddWhile.Click
        CallingAddHCPObj(HCPObjClass.HCPType.FirstCheckRepetition, Me.ListTree.SelectedNode, "Repeat")
    End Sub

    Private Sub AddDoWhile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddDoWhile.Click
        CallingAddHCPObj(HCPObjClass.HCPType.EndCheckRepetition, Me.ListTree.SelectedNode, "Repeat")
    End Sub

    Private Sub AddSub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSub.Click
        CallingAddHCPObj(HCPObjClass.HCPType.SubRoutine, Me.ListTree.SelectedNode, "SubRoutine")
    End Sub

    Private Sub AddSubRet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSubRet.Click
        CallingAddHCPObj(HCPObjClass.HCPType.SubReturn, Me.ListTree.SelectedNode, "Return")
    End Sub

    ''' <summary>
    ''' Flips the exception flag of the selected node and updates the menu check, the toolbar button
    ''' and the exception-case add commands at once, because SetToolMenu refreshes them only on the
    ''' next selection.
    ''' </summary>
    Private Sub SetExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetExc.Click
        Dim hcpobj As HCPObjClass

        ' A right-click on empty tree space leaves no node selected.
        If Me.ListTree.SelectedNode Is Nothing Then Exit Sub
        hcpobj = CType(Me.ListTree.SelectedNode.Tag, HCPObjClass)
        If hcpobj IsNot Nothing Then
            hcpobj.IsException = Not hcpobj.IsException
            SetExc.Checked = hcpobj.IsException
            FnBarExc.Pushed = hcpobj.IsException
            AddExCase.Visible = hcpobj.IsException
            AddExCase.Enabled = hcpobj.IsException
            FnBarECase.Enabled = hcpobj.IsException
        End If
    End Sub

    Private Sub AddJump_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddJump.Click
        CallingAddHCPObj(HCPObjClass.HCPType.Jump, Me.ListTree.SelectedNode, "Jump")
    End Sub

    Private Sub AddExCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddExCase.Click
        CallingAddHCPObj(HCPObjClass.HCPType.ExceptionCase, Me.ListTree.SelectedNode, "(Exception)")
    End Sub

    ''' <summary>
    ''' Deletes the selected node together with its subtree after confirmation. A node with no
    ''' parent cannot be deleted here, and a case pattern that is the only child of its parent is
    ''' kept, so a selection keeps at least one case.
    ''' </summary>
    Private Sub DeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteItem.Click
        Dim sel As HCPObjClass

        ' A right-click on empty tree space leaves no node selected.
        If Me.ListTree.SelectedNode Is Nothing Then Exit Sub
        If Not Me.ListTree.SelectedNode.Parent Is Nothing Then

            sel = CType(Me.ListTree.SelectedNode.Tag, HCPObjClass)

            ' And evaluates all three operands; the test is true only for a CasePattern that has
            ' no sibling before or after it.
            If Not (sel.Type = HCPObjClass.HCPType.CasePattern And _
                        Me.ListTree.SelectedNode.NextNode Is Nothing And _
                        Me.ListTree.SelectedNode.PrevNode Is Nothing) Then

                If MessageBox.Show("本当に削除しますか? 削除する場合、つながっている深層部(子ツリー)も一緒に削除されます。", _
                            "確認", MessageBoxButtons.OKCancel, _
                            MessageBoxIcon.Exclamation) = _
                             DialogResult.OK Then

                    Dim psel As HCPObjClass
                    psel = CType(Me.ListTree.SelectedNode.Parent.Tag, HCPObjClass)

                    ' Clearing the flag lets another return, jump or exception case be added under
                    ' the same parent.
                    If sel.Type = HCPObjClass.HCPType.SubReturn Then
                        psel.HasReturn = False
                    ElseIf sel.Type = HCPObjClass.HCPType.Jump Then
                        psel.HasJump = False
                    ElseIf sel.Type = HCPObjClass.HCPType.ExceptionCase Then
                        psel.HasExceptionRequirement = False
                    End If

                    Me.ListTree.SelectedNode.Remove()
                End If

            Else
                MessageBox.Show("状態は最低1つ必要です。削除できません。", _
                            "禁止事項", MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            End If
        Else
            MessageBox.Show("これ以上削除できません。", _
                            "禁止事項", MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)

        End If
    End Sub

    ''' <summary>
    ''' Starts in-place label editing, and the result arrives in ListTree_AfterLabelEdit.
    ''' </summary>
    Private Sub ChangeName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeName.Click


        If Me.ListTree.SelectedNode IsNot Nothing Then

            Me.ListTree.SelectedNode.BeginEdit()

        End If

    End Sub

    ''' <summary>
    ''' Appends a new node of the given type under n and builds any children that type needs by
    ''' calling itself on the new node. Selection gets Yes and No patterns, CaseSelection one Case
    ''' pattern, each repetition an EOF node, and the EOF node an "(EOF)" exception case and an
    ''' "Exception" jump. It returns n, not the new node, or Nothing when n is missing or when a
    ''' second return, jump or exception case is refused.
    ''' </summary>
    Private Function AddHCPObj(ByVal type As HCPObjClass.HCPType, ByVal n As TreeNode, ByVal nodetxt As String) As TreeNode
        Dim newNode As TreeNode

        If n Is Nothing Then
            MessageBox.Show("アイテムが選択されていません。アイテムを選択してください。", _
                        "警告", _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Exclamation)
            Return Nothing
        Else
            Dim sel As HCPObjClass
            Dim newHcp As HCPObjClass

            sel = CType(n.Tag, HCPObjClass)
            If sel IsNot Nothing Then

                ' When the parent already holds a return or jump, or is a do-while repetition, the
                ' new node is inserted before the current last child instead of being appended.
                ' For example, a do-while whose children are A and EOF receives a new node between
                ' A and EOF. The EOF node that is created along with the do-while is exempt from
                ' this rule and is simply appended.
                If (sel.Type = HCPObjClass.HCPType.EndCheckRepetition And _
                       type <> HCPObjClass.HCPType.EOF) Or _
                       sel.HasReturn Or _
                       sel.HasJump Then

                    Dim newPtnNode As New TreeNode("NoEvent")

                    ' n.LastNode.Index is the last position, so Insert there pushes the current
                    ' last child one place down.
                    If n.LastNode IsNot Nothing Then
                        n.Nodes.Insert(n.LastNode.Index, newPtnNode)
                    Else
                        n.Nodes.Add(newPtnNode)
                    End If
                    newNode = newPtnNode
                Else
                    newNode = n.Nodes.Add("NoEvent")
                End If
            Else
                ' A parent node that has no object is given a Manage object named after its text,
                ' so the flag checks below have an object to record on.
                Dim newParentHcp As New HCPObjClass
                n.Tag = newParentHcp
                newParentHcp.Name = n.Text
                newParentHcp.Type = HCPObjClass.HCPType.Manage
                sel = newParentHcp
                newNode = n.Nodes.Add("NoEvent")
            End If

            ' The object's name and the node text start as the same default label. After the name
            ' is edited in hcpNameTxt, the text shows only its first line.
            newNode.Tag = New HCPObjClass(nodetxt, type)

            newHcp = CType(newNode.Tag, HCPObjClass)
            newNode.Text = nodetxt

            Select Case type
                Case HCPObjClass.HCPType.Manage
                    newNode.ImageIndex = 0
                    newNode.SelectedImageIndex = 0

                Case HCPObjClass.HCPType.Selection
                    newNode.ImageIndex = 1
                    newNode.SelectedImageIndex = 1
                    ' The object's type is switched to CaseSelection, so after creation a Yes/No
                    ' selection is indistinguishable from a case selection with two patterns.
                    newHcp.Type = HCPObjClass.HCPType.CaseSelection
                    ' The recursive calls use the new node as parent, so the patterns are appended
                    ' under it, Yes first and then No.
                    AddHCPObj(HCPObjClass.HCPType.CasePattern, newNode, "Yes")
                    AddHCPObj(HCPObjClass.HCPType.CasePattern, newNode, "No")

                Case HCPObjClass.HCPType.SelectYes
                    newNode.ImageIndex = 1
                    newNode.SelectedImageIndex = 1
                    newNode.Text = "Yes"
                Case HCPObjClass.HCPType.SelectNo
                    newNode.ImageIndex = 1
                    newNode.SelectedImageIndex = 1
                    newNode.Text = "No"

                Case HCPObjClass.HCPType.CaseSelection
                    newNode.ImageIndex = 1
                    newNode.SelectedImageIndex = 1
                    AddHCPObj(HCPObjClass.HCPType.CasePattern, newNode, "Case")

                Case HCPObjClass.HCPType.CasePattern
                    newNode.ImageIndex = 2
                    newNode.SelectedImageIndex = 2

                ' The EOF child is added by recursion. Under a FirstCheckRepetition it is simply
                ' appended, so nodes added later come after it, whereas under an
                ' EndCheckRepetition later nodes go before it.
                Case HCPObjClass.HCPType.FirstCheckRepetition
                    newNode.ImageIndex = 3
                    newNode.SelectedImageIndex = 3

                    AddHCPObj(HCPObjClass.HCPType.EOF, newNode, "EOF")

                Case HCPObjClass.HCPType.EndCheckRepetition
                    newNode.ImageIndex = 4
                    newNode.SelectedImageIndex = 4
                    AddHCPObj(HCPObjClass.HCPType.EOF, newNode, "EOF")

                ' The EOF node becomes an exception-flagged Manage before its children are added,
                ' so the recursive calls see a Manage parent. The "(EOF)" case then sets that
                ' parent's HasExceptionRequirement and the "Exception" jump sets its HasJump, so
                ' later additions under this node are placed before the jump.
                Case HCPObjClass.HCPType.EOF
                    newNode.ImageIndex = 0
                    newNode.SelectedImageIndex = 0
                    newHcp.Type = HCPObjClass.HCPType.Manage
                    newHcp.IsException = True
                    AddHCPObj(HCPObjClass.HCPType.ExceptionCase, newNode, "(EOF)")
                    AddHCPObj(HCPObjClass.HCPType.Jump, newNode, "Exception")
                Case HCPObjClass.HCPType.SubRoutine
                    newNode.ImageIndex = 6
                    newNode.SelectedImageIndex = 6
                Case HCPObjClass.HCPType.SubReturn
                    newNode.ImageIndex = 7
                    newNode.SelectedImageIndex = 7
                    ' sel is the parent's object. A second return is refused, and the node just
                    ' added is removed again so the tree is left as it was.
                    If sel.HasReturn Then
                        newNode.Remove()
                        MessageBox.Show("すでに返りは設定されています。", "追加不可", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
                        Return Nothing
                    Else
                        sel.HasReturn = True
                    End If

                Case HCPObjClass.HCPType.Jump
                    newNode.ImageIndex = 9
                    newNode.SelectedImageIndex = 9
                    ' The same one-per-parent rule as for returns, kept with HasJump.
                    If sel.HasJump Then
                        newNode.Remove()
                        MessageBox.Show("すでに飛び越しは設定されています。", "追加不可", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
                        Return Nothing
                    Else
                        sel.HasJump = True
                    End If

                Case HCPObjClass.HCPType.ExceptionCase
                    newNode.ImageIndex = 8
                    newNode.SelectedImageIndex = 8

                    ' The same rule for exception cases, kept with HasExceptionRequirement.
                    If sel.HasExceptionRequirement Then
                        newNode.Remove()
                        MessageBox.Show("すでに例外条件は設定されています。", "追加不可", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
                        Return Nothing
                    Else
                        sel.HasExceptionRequirement = True
                    End If

                Case Else
                    newNode.ImageIndex = 0
                    newNode.SelectedImageIndex = 0
            End Select
            ' Expands the parent so the new node is visible. Because only n is returned, a caller
            ' that needs the new node has to look it up among n's children.
            n.Expand()
            Return n
        End If
    End Function

    ''' <summary>
    ''' Completes a node that InsertHCPObj has already placed in the tree: it sets the text, the
    ''' object, the image and the same child nodes that AddHCPObj would build. The one-per-parent
    ''' rules are checked against parentHcp, which is the object of the node's parent passed in by
    ''' the caller. When a rule refuses the node, the node is removed and the method returns early.
    ''' </summary>
    Private Sub AddNewHcpObj(ByVal newNode As TreeNode, ByVal newHcpType As HCPObjClass.HCPType, _
                             ByVal nodeTxt As String, ByVal parentHcp As HCPObjClass)
        Dim newHcp As HCPObjClass

        With newNode
            .Text = nodeTxt
            .Tag = New HCPObjClass(nodeTxt, newHcpType)
            newHcp = CType(.Tag, HCPObjClass)
            Select Case newHcpType
                Case HCPObjClass.HCPType.Manage
                    .ImageIndex = 0

                ' Children are built through AddHCPObj with this node as parent, so they are
                ' appended under it exactly as in normal add mode.
                Case HCPObjClass.HCPType.Selection
                    .ImageIndex = 1
                    newHcp.Type = HCPObjClass.HCPType.CaseSelection
                    AddHCPObj(HCPObjClass.HCPType.CasePattern, newNode, "Yes")
                    AddHCPObj(HCPObjClass.HCPType.CasePattern, newNode, "No")

                Case HCPObjClass.HCPType.SelectYes
                    .ImageIndex = 1
                    .Text = "Yes"
                Case HCPObjClass.HCPType.SelectNo
                    .ImageIndex = 1
                    .Text = "No"

                Case HCPObjClass.HCPType.CaseSelection
                    .ImageIndex = 1
                    AddHCPObj(HCPObjClass.HCPType.CasePattern, newNode, "Case")

                Case HCPObjClass.HCPType.CasePattern
                    .ImageIndex = 2

                Case HCPObjClass.HCPType.FirstCheckRepetition
                    .ImageIndex = 3
                    AddHCPObj(HCPObjClass.HCPType.EOF, newNode, "EOF")

                Case HCPObjClass.HCPType.EndCheckRepetition
                    .ImageIndex = 4
                    AddHCPObj(HCPObjClass.HCPType.EOF, newNode, "EOF")

                Case HCPObjClass.HCPType.EOF
                    .ImageIndex = 0
                    newHcp.Type = HCPObjClass.HCPType.Manage
                    newHcp.IsException = True
                    AddHCPObj(HCPObjClass.HCPType.ExceptionCase, newNode, "(EOF)")
                    AddHCPObj(HCPObjClass.HCPType.Jump, newNode, "Exception")
                Case HCPObjClass.HCPType.SubRoutine
                    .ImageIndex = 6
                Case HCPObjClass.HCPType.SubReturn
                    .ImageIndex = 7
                    ' parentHcp belongs to the parent shared with the selected node, so inserting
                    ' a return next to a node whose parent already has one is refused.
                    If parentHcp.HasReturn Then
                        .Remove()
                        MessageBox.Show("すでに返りは設定されています。", "追加不可", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
                        Exit Sub
                    Else
                        parentHcp.HasReturn = True
                    End If

                Case HCPObjClass.HCPType.Jump
                    .ImageIndex = 9
                    If parentHcp.HasJump Then
                        .Remove()
                        MessageBox.Show("すでに飛び越しは設定されています。", "追加不可", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
                        Exit Sub
                    Else
                        parentHcp.HasJump = True
                    End If

                Case HCPObjClass.HCPType.ExceptionCase
                    .ImageIndex = 8

                    If parentHcp.HasExceptionRequirement Then
                        .Remove()
                        MessageBox.Show("すでに例外条件は設定されています。", "追加不可", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
                        Exit Sub
                    Else
                        parentHcp.HasExceptionRequirement = True
                    End If

                Case Else
                    .ImageIndex = 0
            End Select
            ' Set once after the Select Case so every node that is kept shows the same image when
            ' selected; the early exits skip this line because their node has already been
            ' removed.
            .SelectedImageIndex = .ImageIndex
        End With
    End Sub

    ''' <summary>
    ''' In insert mode the new node takes the selected node's place among its siblings, and the
    ''' selected node moves one place down. For example, with siblings A, B, C and B selected, the
    ''' result is A, new, B, C. Nothing happens when no node is selected or when the selected node
    ''' has no parent.
    ''' </summary>
    Private Sub InsertHCPObj(ByVal type As HCPObjClass.HCPType, ByVal n As TreeNode, _
                             ByVal nodetxt As String)
        Dim newNode As TreeNode
        Dim parentHcp As HCPObjClass

        If n Is Nothing OrElse n.Parent Is Nothing Then
            Exit Sub
        End If

        parentHcp = CType(n.Parent.Tag, HCPObjClass)
        newNode = New TreeNode(nodetxt)
        n.Parent.Nodes.Insert(n.Index, newNode)
        AddNewHcpObj(newNode, type, nodetxt, parentHcp)

    End Sub

    ''' <summary>
    ''' Runs before the selection changes, with e.Node being the node about to be selected, so the
    ''' menus already match that node when the selection lands.
    ''' </summary>
    Private Sub ListTree_BeforeSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ListTree.BeforeSelect

        SetToolMenu(e.Node)

    End Sub

    ''' <summary>
    ''' Shows and enables only the commands allowed for the node's type, keeping the context menu
    ''' items and their toolbar buttons in step. Container types (Manage, CasePattern, both
    ''' repetitions, SubRoutine, ExceptionCase) accept any new child except a case pattern.
    ''' Selection and CaseSelection accept only case patterns, while EOF, SubReturn and Jump accept
    ''' nothing, and EOF cannot be deleted. A node without an object, or with a type in neither
    ''' list, only loses the case-pattern command; the other commands stay as the previous selection
    ''' left them.
    ''' </summary>
    Private Sub SetToolMenu(ByVal node As TreeNode)
        Dim hcpobj As HCPObjClass

        hcpobj = CType(node.Tag, HCPObjClass)

        Me.ChangeName.Visible = True
        Me.ChangeName.Enabled = True

        If hcpobj IsNot Nothing Then
            Select Case hcpobj.Type

                Case HCPObjClass.HCPType.Manage, _
                     HCPObjClass.HCPType.CasePattern, _
                     HCPObjClass.HCPType.FirstCheckRepetition, _
                     HCPObjClass.HCPType.EndCheckRepetition, _
                     HCPObjClass.HCPType.SubRoutine, _
                     HCPObjClass.HCPType.ExceptionCase

                    Me.AddManage.Visible = True
                    Me.AddManage.Enabled = True
                    FnBarMan.Enabled = True

                    Me.AddSelect.Visible = True
                    Me.AddSelect.Enabled = True
                    FnBarYN.Enabled = True

                    Me.AddCase.Visible = True
                    Me.AddCase.Enabled = True
                    FnBarCase.Enabled = True

                    Me.AddWhile.Visible = True
                    Me.AddWhile.Enabled = True
                    FnBarWhile.Enabled = True

                    Me.AddDoWhile.Visible = True
                    Me.AddDoWhile.Enabled = True
                    FnBarDo.Enabled = True

                    Me.AddCasePtn.Visible = False
                    Me.AddCasePtn.Enabled = False
                    FnBarCPtn.Enabled = False

                    Me.AddSub.Visible = True
                    Me.AddSub.Enabled = True
                    FnBarSub.Enabled = True

                    Me.AddSubRet.Visible = True
                    Me.AddSubRet.Enabled = True
                    FnBarRet.Enabled = True

                    Me.AddJump.Visible = True
                    Me.AddJump.Enabled = True
                    FnBarJump.Enabled = True

                    ' The exception-case command is offered only under a node flagged as
                    ' exception; SetExp_Click and the toolbar handler toggle it together with the
                    ' flag in the same way.
                    If hcpobj.IsException Then
                        Me.AddExCase.Visible = True
                        Me.AddExCase.Enabled = True
                        FnBarECase.Enabled = True
                    Else
                        Me.AddExCase.Visible = False
                        Me.AddExCase.Enabled = False
                        FnBarECase.Enabled = False
                    End If
                    Me.SetExc.Visible = True
                    Me.SetExc.Enabled = True
                    FnBarExc.Enabled = True
                    Me.AddPtnSep.Visible = True
                    Me.AddPtnSep.Enabled = True

                    Me.DeleteItem.Visible = True
                    Me.DeleteItem.Enabled = True

                    Me.ChangeMenu.Visible = True
                    Me.ChangeMenu.Enabled = True

                    Me.ChangeMenuSep.Visible = True

                    ' Case patterns cannot change type, so the change submenu and its separator
                    ' are hidden for them.
                    Select Case hcpobj.Type
                        Case HCPObjClass.HCPType.CasePattern
                            Me.ChangeMenu.Visible = False
                            Me.ChangeMenu.Enabled = False
                            Me.ChangeMenuSep.Visible = False
                        Case Else

                    End Select

                ' Nodes of these types cannot take arbitrary children. The inner Select below
                ' decides, per type, whether case patterns can be added and whether the node can
                ' be deleted.
                Case HCPObjClass.HCPType.Selection, _
                     HCPObjClass.HCPType.CaseSelection, _
                     HCPObjClass.HCPType.EOF, _
                     HCPObjClass.HCPType.SubReturn, _
                     HCPObjClass.HCPType.Jump

                    Me.AddManage.Visible = False
                    Me.AddManage.Enabled = False
                    FnBarMan.Enabled = False

                    Me.AddSelect.Visible = False
                    Me.AddSelect.Enabled = False
                    FnBarYN.Enabled = False

                    Me.AddCase.Visible = False
                    Me.AddCase.Enabled = False
                    FnBarCase.Enabled = False

                    Me.AddWhile.Visible = False
                    Me.AddWhile.Enabled = False
                    FnBarWhile.Enabled = False

                    Me.AddDoWhile.Visible = False
                    Me.AddDoWhile.Enabled = False
                    FnBarDo.Enabled = False

                    Me.AddSub.Visible = False
                    Me.AddSub.Enabled = False
                    FnBarSub.Enabled = False

                    Me.AddSubRet.Visible = False
                    Me.AddSubRet.Enabled = False
                    FnBarRet.Enabled = False

                    Me.AddJump.Visible = False
                    Me.AddJump.Enabled = False
                    FnBarJump.Enabled = False

                    Me.AddExCase.Visible = False
                    Me.AddExCase.Enabled = False
                    FnBarECase.Enabled = False

                    Me.SetExc.Visible = False
                    Me.SetExc.Enabled = False
                    FnBarExc.Enabled = False

                    Me.ChangeMenu.Visible = True
                    Me.ChangeMenu.Enabled = True

                    Me.ChangeMenuSep.Visible = True

                    Select Case hcpobj.Type

                        ' A selection's only allowed child is a case pattern. Its type cannot be
                        ' changed, but it can be deleted.
                        Case HCPObjClass.HCPType.Selection, _
                             HCPObjClass.HCPType.CaseSelection
                            Me.AddPtnSep.Visible = True
                            Me.AddPtnSep.Enabled = True

                            Me.AddCasePtn.Visible = True
                            Me.AddCasePtn.Enabled = True
                            FnBarCPtn.Enabled = True

                            Me.DeleteItem.Visible = True
                            Me.DeleteItem.Enabled = True


                            Me.ChangeMenu.Visible = False
                            Me.ChangeMenu.Enabled = False
                            Me.ChangeMenuSep.Visible = False

                        ' The EOF node gets neither new children nor a delete command from these
                        ' menus.
                        Case HCPObjClass.HCPType.EOF
                            Me.AddPtnSep.Visible = False
                            Me.AddPtnSep.Enabled = False

                            Me.AddCasePtn.Visible = False
                            Me.AddCasePtn.Enabled = False
                            FnBarCPtn.Enabled = False

                            Me.DeleteItem.Visible = False
                            Me.DeleteItem.Enabled = False

                        Case HCPObjClass.HCPType.SubReturn,
                             HCPObjClass.HCPType.Jump

                            Me.AddPtnSep.Visible = False
                            Me.AddPtnSep.Enabled = False

                            Me.AddCasePtn.Visible = False
                            Me.AddCasePtn.Enabled = False
                            FnBarCPtn.Enabled = False

                            Me.DeleteItem.Visible = True
                            Me.DeleteItem.Enabled = True

                    End Select
                Case Else

                    Me.AddCasePtn.Visible = False
                    Me.AddCasePtn.Enabled = False

            End Select

            Me.SetExc.Checked = hcpobj.IsException

        Else
            Me.AddCasePtn.Visible = False
            Me.AddCasePtn.Enabled = False

            Me.SetExc.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' e.Label is Nothing when editing is cancelled, and then nothing is written. Otherwise the
    ''' label becomes the object's name and replaces only the first line of hcpNameTxt. For example,
    ''' a box showing "Start", a line break and "more", edited to "Go", becomes "Go", a line break
    ''' and "more". Setting the box raises hcpNameTxt_TextChanged, which writes the full multi-line
    ''' text back into the selected node's object.
    ''' </summary>
    Private Sub ListTree_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles ListTree.AfterLabelEdit
        Dim sel As HCPObjClass

        Dim seln As TreeNode
        seln = e.Node
        sel = CType(seln.Tag, HCPObjClass)

        If sel IsNot Nothing And e.Label IsNot Nothing Then
            sel.Name = e.Label
        End If

        If e.Label IsNot Nothing Then
            If hcpNameTxt.Text <> "" Then
                ' Remove deletes the first line's characters but not its line break, so Insert
                ' puts the label in front of the remaining line break and lines.
                hcpNameTxt.Text = hcpNameTxt.Text.Remove(0, hcpNameTxt.Lines(0).Length).Insert(0, e.Label)
            Else
                hcpNameTxt.Text = e.Label
            End If
        End If
    End Sub

    ''' <summary>
    ''' A right click moves the selection to the node under the pointer, so the context menu
    ''' commands act on that node; on empty space GetNodeAt gives Nothing and the selection is
    ''' cleared.
    ''' </summary>
    Private Sub ListTree_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListTree.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ListTree.SelectedNode = ListTree.GetNodeAt(e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' The dragged TreeNode itself is the drag data, and DragOver and DragDrop read it back under
    ''' the TreeNode type name.
    ''' </summary>
    Private Sub ListTree_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListTree.ItemDrag
        Me.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Private Sub ListTree_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListTree.DragEnter
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' While dragging, the node under the pointer is selected and expanded, so the drop target is
    ''' visible and collapsed branches open. Selecting it also raises the select events, so the
    ''' menus and the name box follow the pointer during the drag.
    ''' </summary>
    Private Sub ListTree_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles ListTree.DragOver
        Dim tv As TreeView = CType(sender, TreeView)
        'ドロップされた位置にある。TreeNodeを取得する
        Dim p As Point = tv.PointToClient(New Point(e.X, e.Y))

        Dim selectNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

        'ドロップする
        ' Data dragged in from another program holds no TreeNode and is refused.
        If selectNode IsNot Nothing AndAlso GetChildNode(selectNode, CType(sender, TreeView).GetNodeAt(p)) = False Then
            Me.ListTree.SelectedNode = CType(sender, TreeView).GetNodeAt(p)

            If Me.ListTree.SelectedNode IsNot Nothing Then
                Me.ListTree.SelectedNode.Expand()
            End If
            e.Effect = DragDropEffects.Move
        Else
            '移動先がドラッグされたノードの子ノードである時はできない
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Moves the dragged node by adding a clone, with its subtree, at the target and then removing
    ''' the original. The parent's return, jump or exception-case flag moves with the node from the
    ''' old parent to the new one.
    ''' </summary>
    Private Sub ListTree_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListTree.DragDrop
        'ドロップされたデータがTreeNodeか調べる
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) Then

            Dim tv As TreeView = CType(sender, TreeView)
            Dim selectNode As TreeNode
            Dim selectNodeParent As TreeNode
            Dim selectNodeIndex As Integer
            Dim targetNode As TreeNode
            'ドロップされた位置にある。TreeNodeを取得する
            Dim p As Point = tv.PointToClient(New Point(e.X, e.Y))

            selectNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
            ' The original parent is saved before anything changes, because removing the original
            ' node at the end detaches it from that parent.
            selectNodeParent = selectNode.Parent
            selectNodeIndex = selectNode.Index

            targetNode = CType(sender, TreeView).GetNodeAt(p)

            ' Nothing can go before the root as its sibling, so a Ctrl drop on the root is ignored.
            If targetNode IsNot Nothing AndAlso _
                    (targetNode.Parent IsNot Nothing Or (e.KeyState And (1 << 3)) = 0) Then
                ' Dropping onto the dragged node itself, or anywhere inside its subtree, does
                ' nothing.
                If GetChildNode(selectNode, targetNode) = False Then
                    'ドロップされたデータをドロップされた位置に挿入
                    Dim addedNode As TreeNode

                    ' KeyState 8 is the Ctrl key. With Ctrl the copy goes before the target
                    ' as a sibling, otherwise it becomes the target's last child.
                    If (e.KeyState And (1 << 3)) = (1 << 3) Then
                        targetNode.Parent.Nodes.Insert(targetNode.Index, selectNode.Clone)

                        ' After Insert the target has moved one place down, so the node at
                        ' targetNode.Index - 1 is the inserted copy.
                        targetNode.Parent.Nodes(targetNode.Index - 1).ExpandAll()
                        ' The sibling's parent is the node whose flags must now record a moved
                        ' return, jump or exception case.
                        addedNode = targetNode.Parent

                    Else
                        targetNode.Nodes.Add(selectNode.Clone)
                        targetNode.ExpandAll()
                        addedNode = targetNode
                    End If


                    'ドラッグ・ドロップしたデータを消す
                    Dim selhcp As HCPObjClass
                    Dim parenthcp As HCPObjClass
                    Dim parentOrgHcp As HCPObjClass

                    selhcp = CType(selectNode.Tag, HCPObjClass)

                    ' The return flag moves from the old parent to the node that now holds the copy.
                    If selhcp.Type = HCPObjClass.HCPType.SubReturn Then
                        parenthcp = CType(addedNode.Tag, HCPObjClass)
                        parentOrgHcp = CType(selectNodeParent.Tag, HCPObjClass)

                        parentOrgHcp.HasReturn = False
                        parenthcp.HasReturn = True
                    ElseIf selhcp.Type = HCPObjClass.HCPType.Jump Then
                        Dim newParentHcp As HCPObjClass
                        Dim oldParentHcp As HCPObjClass
                        newParentHcp = CType(addedNode.Tag, HCPObjClass)
                        oldParentHcp = CType(selectNodeParent.Tag, HCPObjClass)
                        ' The old flag is cleared before the new one is set, so a node dropped
                        ' back onto its own parent leaves that parent's flag set.
                        oldParentHcp.HasJump = False
                        newParentHcp.HasJump = True
                    ElseIf selhcp.Type = HCPObjClass.HCPType.ExceptionCase Then
                        parenthcp = CType(addedNode.Tag, HCPObjClass)
                        parentOrgHcp = CType(selectNodeParent.Tag, HCPObjClass)

                        parentOrgHcp.HasExceptionRequirement = False
                        parenthcp.HasExceptionRequirement = True
                    End If
                    ' The original is removed only after the copy is in place, and together the
                    ' two steps act as a move.
                    selectNode.Remove()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' The direct Contains test settles the one-level case without recursion; the loop then
    ''' descends into each child in turn until a match is found.
    ''' </summary>
    Private Function GetChildNode(ByVal baseNode As TreeNode, ByVal searchNode As TreeNode) As Boolean
        'baseNodeの子ノード(孫も含む)に、searchNodeと同じノードがあるか調べる
        '同じものがあればTrue
        If baseNode Is searchNode Then
            Return True
        End If

        If baseNode.Nodes.Contains(searchNode) Then
            Return True
        End If

        Dim tn As TreeNode
        For Each tn In baseNode.Nodes
            If tn IsNot Nothing Then
                If GetChildNode(tn, searchNode) = True Then
                    Return True
                End If
            End If
        Next

        Return False

    End Function


    ''' <summary>
    ''' When the event arrives with no node, an empty tree first gets a new root from AddHcpNew and
    ''' the top node is selected. The selected node's object then fills the name box and the
    ''' exception toolbar button, and the status bar shows the node's FullPath. Filling the name box
    ''' raises hcpNameTxt_TextChanged, which writes the same text back to the node.
    ''' </summary>
    Sub ListTree_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ListTree.AfterSelect

        If e.Node Is Nothing Then
            If Me.ListTree.TopNode Is Nothing Then
                AddHcpNew()
            End If
            Me.ListTree.SelectedNode = Me.ListTree.TopNode
        End If

        Dim hcpobj As HCPObjClass
        hcpobj = CType(Me.ListTree.SelectedNode.Tag, HCPObjClass)
        If hcpobj IsNot Nothing Then
            Me.hcpNameTxt.Text = hcpobj.Name
            Me.FnBarExc.Pushed = hcpobj.IsException

        End If
        Me.StatusBar.Text = "Path:" + e.Node.FullPath

    End Sub


    Private Sub ListTree_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListTree.MouseMove

    End Sub

#End Region

    Private Sub DrawHCP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawHCP.Click
        DrawHCPEvent()
    End Sub

    ''' <summary>
    ''' Renders the whole tree in two passes. DrawHCPObjSize first runs on a throwaway 1x1 bitmap,
    ''' whose Graphics is needed only to measure strings, and accumulates the required width and
    ''' height in pos_w and pos_h. A bitmap of exactly that size is then painted white and drawn by
    ''' DrawHCPObj. Both passes start at x 5 and y hcpWidth, which leaves room above the root for
    ''' its top marker.
    ''' </summary>
    Private Sub DrawHCPEvent()
        Dim bgBrush As New SolidBrush(Color.White)
        Dim mygbmp As Bitmap
        Dim myg As Graphics
        Dim pos_w As Integer
        Dim pos_h As Integer

        'バッファビットマップに描画する
        '最大Widthの取得と描画エリアのHeightの取得
        Dim treeSize As Size
        treeSize = getDrawSize(Me.ListTree)

        'バッファビットマップの生成と描画オブジェクトの生成
        mygbmp = New Bitmap(1, 1)

        myg = Graphics.FromImage(mygbmp)

        '描画サイズの計測
        pos_h = hcpWidth
        pos_w = 5
        DrawHCPObjSize(Me.ListTree.Nodes, pos_w, pos_h, myg)
        myg.Dispose()
        mygbmp.Dispose()

        ' オフスクリーンBMPとグラフィックスオブジェクトの生成
        mygbmp = New Bitmap(pos_w, pos_h)
        myg = Graphics.FromImage(mygbmp)

        ' 背景塗りつぶし
        myg.FillRectangle(bgBrush, _
                            -1, -1, _
                            mygbmp.Width + 1, mygbmp.Height + 1)

        pos_h = hcpWidth
        DrawHCPObj(Me.ListTree.Nodes, 5, pos_h, myg, mygbmp)

        ' The previous image is disposed before it is replaced, so each redraw releases its
        ' bitmap. The new bitmap stays alive as the picture box image and is used again for saving
        ' and printing.
        If DrawPictBox.Image IsNot Nothing Then
            Me.DrawPictBox.Image.Dispose()
        End If

        Me.DrawPictBox.Image = mygbmp
        myg.Dispose()
    End Sub


    ' HCPオブジェクトの描画
    Private Sub DrawHCPObj(ByRef nodes As TreeNodeCollection, ByVal x As Integer, ByRef y As Integer, _
                            ByRef myg As Graphics, ByRef mybmp As Bitmap)
        ' Draws each node of nodes and, recursively, its subtree. y is ByRef and shared along the
        ' recursion, so it always holds the top of the next row: each node advances it by its row
        ' height before its children are drawn, and siblings continue below the whole subtree. x
        ' is kept per level, and children are indented by hcpWidth + hcpSpace + halfhcpWidth,
        ' which is 26 pixels at the default size. The font is three quarters of hcpWidth.
        Dim Manfont As New Font(Me.FontListCmb.Text, hcpWidth - hcpWidth / 4, FontStyle.Regular, _
                            GraphicsUnit.Pixel)
        Dim mypen As New Pen(Color.Black, PenSizeUpDown.Value)
        Dim n As TreeNode
        Dim j As Integer

        For Each n In nodes
            j = y
            myg.SmoothingMode = SmoothingMode.None
            DrawObj(n, x, y, myg, mybmp)
            Dim s As SizeF
            Dim sel As HCPObjClass

            sel = CType(n.Tag, HCPObjClass)
            If sel IsNot Nothing Then
                s = myg.MeasureString(sel.Name, Manfont)
            Else
                s = myg.MeasureString(n.Text, Manfont)
            End If

            ' The row height is twice hcpWidth for names that fit within one symbol height, and
            ' otherwise the measured text height plus hcpWidth; for example, a name measured 30
            ' pixels high advances y by 46 at the default size. DrawHCPObjSize applies the same
            ' rule so the bitmap fits.
            If s.Height > hcpWidth Then
                y = y + (s.Height + hcpWidth)

            Else
                y = y + (hcpWidth * 2)
            End If


            DrawHCPObj(n.Nodes, x + hcpWidth + hcpSpace + halfhcpWidth, y, myg, mybmp)

            myg.SmoothingMode = SmoothingMode.None
            ' j still holds this node's top, so the line runs from the bottom of its symbol down
            ' to the top of the next sibling's connector stub, which DrawObj ends hcpWidth above
            ' that sibling.
            If n.NextNode IsNot Nothing Then
                myg.DrawLine(mypen, x + halfhcpWidth, j + hcpWidth, _
                            x + halfhcpWidth, y - hcpWidth)
            Else
                ' The last sibling closes its column. Case patterns and SelectNo end in a small
                ' 2-pixel circle, returns and jumps draw nothing more, and other nodes get a short
                ' stub ending in a bar hcpWidth wide.
                Dim hcp As HCPObjClass
                hcp = CType(n.Tag, HCPObjClass)
                If hcp IsNot Nothing Then
                    If hcp.Type = HCPObjClass.HCPType.SelectNo Or _
                        hcp.Type = HCPObjClass.HCPType.CasePattern Then
                        myg.DrawEllipse(mypen, x + halfhcpWidth - 1, j + hcpWidth, 2, 2)
                    ElseIf hcp.Type = HCPObjClass.HCPType.SubReturn Or _
                           hcp.Type = HCPObjClass.HCPType.Jump Then


                    Else
                        myg.DrawLine(mypen, x + halfhcpWidth, j + hcpWidth, _
                                    x + halfhcpWidth, j + hcpWidth + halfhcpWidth)

                        myg.DrawLine(mypen, x, j + hcpWidth + halfhcpWidth, _
                                  x + hcpWidth, j + hcpWidth + halfhcpWidth)


                    End If
                Else
                    myg.DrawLine(mypen, x + halfhcpWidth, j + hcpWidth, _
                                    x + halfhcpWidth, j + hcpWidth + halfhcpWidth)

                    myg.DrawLine(mypen, x, j + hcpWidth + halfhcpWidth, _
                              x + hcpWidth, j + hcpWidth + halfhcpWidth)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Computes the bitmap size without drawing, walking the tree in the same order as DrawHCPObj.
    ''' y grows by the same row rule, and x ends as the largest right edge of any name, taken as the
    ''' current column posx plus the measured text width. posx is a Static local whose initializer
    ''' runs only on the first call; each level adds one indent on entry and removes it on exit. At
    ''' the default size, roots measure from posx 31, so a 40-pixel root name gives x 71 and a
    ''' 30-pixel name one level down gives 87.
    ''' </summary>
    Private Sub DrawHCPObjSize(ByRef nodes As TreeNodeCollection, ByRef x As Integer, ByRef y As Integer, _
                            ByRef myg As Graphics)

        Dim Manfont As New Font(Me.FontListCmb.Text, hcpWidth - hcpWidth / 4, FontStyle.Regular, _
                                    GraphicsUnit.Pixel)
        Dim n As TreeNode
        Dim j As Integer
        Static posx As Integer = x

        posx = posx + (hcpWidth + hcpSpace + halfhcpWidth)
        For Each n In nodes
            j = y

            Dim s As SizeF
            Dim sel As HCPObjClass

            sel = CType(n.Tag, HCPObjClass)
            If sel IsNot Nothing Then
                s = myg.MeasureString(sel.Name, Manfont)
            Else
                s = myg.MeasureString(n.Text, Manfont)
            End If

            If s.Height > hcpWidth Then
                y = y + (s.Height + hcpWidth)
            Else
                y = y + (hcpWidth * 2)
            End If

            If x < posx + s.Width Then
                x = posx + s.Width
            End If

            DrawHCPObjSize(n.Nodes, x, y, myg)

        Next
        posx = posx - (hcpWidth + hcpSpace + halfhcpWidth)

    End Sub


    'オブジェクト描画
    Private Sub DrawObj(ByVal n As TreeNode, ByVal x As Integer, ByVal y As Integer, _
                        ByRef g As Graphics, ByRef mybmp As Bitmap)
        ' Paints one node at (x, y): a baseline into its children if it has any, a connector up to
        ' the node above, the symbol for its type, and then the name at x + hcpWidth + hcpSpace.
        ' The pen width comes from PenSizeUpDown and the text rendering mode from the font radio
        ' buttons. Pen, brush and font are created on each call and disposed at the end.
        Dim sel As HCPObjClass
        Dim pen As New Pen(Color.Black, PenSizeUpDown.Value)
        Dim mybrush As New SolidBrush(Color.Black)
        Dim Manfont As New Font(Me.FontListCmb.Text, hcpWidth - hcpWidth / 4, FontStyle.Regular, _
                                    GraphicsUnit.Pixel)

        sel = CType(n.Tag, HCPObjClass)

        'ベースラインの描画
        If n.GetNodeCount(False) > 0 Then
            Dim s As SizeF

            s = g.MeasureString(sel.Name, Manfont)
            ' The baseline runs down beside the text, at least one symbol high, and then right to
            ' the children's centre line. With hcpWidth 16 and hcpSpace 2 it turns at x + 18 and
            ' ends at x + 34, which equals the first child's x + 26 plus half a symbol.
            If s.Height <= hcpWidth Then
                s.Height = hcpWidth
            End If
            ' For an exception node the baseline starts on the circle's lower right, where the
            ' centre plus halfhcpWidth / √2 lies on the rim at 45 degrees. It ends half a symbol
            ' lower, with an arrow head sized from hcpWidth.
            If sel.IsException Then
                g.SmoothingMode = SmoothingMode.AntiAlias
                pen.CustomEndCap = New AdjustableArrowCap(hcpWidth / 5, hcpWidth / 4)

                g.DrawLines(pen, New PointF() _
                                    {New PointF(x + halfhcpWidth * (1 + 1 / Math.Sqrt(2)), _
                                                y + halfhcpWidth * (1 + 1 / Math.Sqrt(2))), _
                                     New PointF(x + hcpWidth + hcpSpace, _
                                                y + hcpWidth), _
                                     New PointF(x + hcpWidth + hcpSpace, _
                                                y + s.Height), _
                                     New PointF(x + hcpWidth * 2 + hcpSpace, _
                                                y + s.Height + halfhcpWidth)})

                ' The end cap and smoothing are reset, so the connector and the symbol drawn next
                ' use plain ends and no antialiasing.
                pen.EndCap = LineCap.NoAnchor
                g.SmoothingMode = SmoothingMode.None
            Else
                g.DrawLines(pen, New PointF() _
                                    {New PointF(x + hcpWidth + hcpSpace, y), _
                                     New PointF(x + hcpWidth + hcpSpace, _
                                                y + s.Height), _
                                     New PointF(x + hcpWidth * 2 + hcpSpace, _
                                                y + s.Height)})
            End If
        End If

        ' A node with a parent gets a stub hcpWidth tall, reaching up to the previous sibling's
        ' line or to the parent's baseline. The root instead gets a half-height stub topped by a
        ' bar.
        If n.Parent IsNot Nothing Then
            g.DrawLine(pen, x + halfhcpWidth, y, _
                            x + halfhcpWidth, y - hcpWidth)
        Else
            g.DrawLine(pen, x + halfhcpWidth, y, _
                            x + halfhcpWidth, y - halfhcpWidth)
            g.DrawLine(pen, x, y - halfhcpWidth, _
                            x + hcpWidth, y - halfhcpWidth)
        End If

        g.SmoothingMode = SmoothingMode.AntiAlias
        If sel IsNot Nothing Then
            Select Case sel.Type
                Case HCPObjClass.HCPType.Manage
                    g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)
                Case HCPObjClass.HCPType.Selection, _
                     HCPObjClass.HCPType.CaseSelection
                    g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)
                    g.DrawLines(pen, New PointF() _
                                        {New PointF(x + hcpWidth / 4, y + hcpWidth / 8), _
                                         New PointF(x + hcpWidth, y + halfhcpWidth), _
                                         New PointF(x + hcpWidth / 4, _
                                                    y + (hcpWidth - hcpWidth / 8)), _
                                         New PointF(x + hcpWidth / 4, y + hcpWidth / 8)})
                ' Case marks have no circle: their mark is a corner made of a line from the centre
                ' line across to the text and a line down through the symbol height.
                Case HCPObjClass.HCPType.SelectYes, _
                     HCPObjClass.HCPType.SelectNo, _
                     HCPObjClass.HCPType.CasePattern
                    g.DrawLines(pen, New PointF() _
                                        {New PointF(x + halfhcpWidth, y), _
                                         New PointF(x + hcpWidth + hcpSpace, y)})
                    g.DrawLines(pen, New PointF() _
                                        {New PointF(x + halfhcpWidth, y), _
                                         New PointF(x + halfhcpWidth, y + hcpWidth)})

                ' Repetitions are drawn as a circle containing a three-quarter arc that starts at
                ' the top (-90 degrees) and sweeps 270 degrees clockwise to an arrow head.
                Case HCPObjClass.HCPType.FirstCheckRepetition, _
                     HCPObjClass.HCPType.EndCheckRepetition
                    g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)
                    pen.EndCap = LineCap.ArrowAnchor
                    g.DrawArc(pen, x + CInt(hcpWidth / 4), y + CInt(hcpWidth / 4), halfhcpWidth, halfhcpWidth, -90, 270)
                    pen.EndCap = LineCap.NoAnchor
                ' The EOF mark is a circle with an arrow running to the right and slightly down,
                ' one symbol further along, then a short drop to a small downward triangle resting
                ' on a bar. The arrow cap is switched off before the triangle is drawn.
                Case HCPObjClass.HCPType.EOF
                    g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)
                    pen.EndCap = LineCap.ArrowAnchor
                    g.DrawLine(pen, x + hcpWidth, y + halfhcpWidth, _
                                    x + hcpWidth * 2 + hcpSpace, _
                                    y + halfhcpWidth + CInt(hcpWidth / 4))
                    pen.EndCap = LineCap.NoAnchor
                    g.DrawLine(pen, x + hcpWidth * 2 + hcpSpace, _
                                    y + halfhcpWidth + CInt(hcpWidth / 4), _
                               x + hcpWidth * 2 + hcpSpace, y + hcpWidth - 1)

                    g.DrawLines(pen, New PointF() _
                                        {New PointF(x + hcpWidth * 2 + hcpSpace - CInt(hcpWidth / 8), _
                                                    y + hcpWidth - 1), _
                                         New PointF(x + hcpWidth * 2 + hcpSpace + CInt(hcpWidth / 8), _
                                                    y + hcpWidth - 1), _
                                         New PointF(x + hcpWidth * 2 + hcpSpace, _
                                                    y + hcpWidth + CInt(hcpWidth / 4)), _
                                         New PointF(x + hcpWidth * 2 + hcpSpace - CInt(hcpWidth / 8), _
                                                    y + hcpWidth - 1)})
                    g.DrawLine(pen, x + hcpWidth * 2 + hcpSpace - CInt(hcpWidth / 8), _
                                    y + hcpWidth + CInt(hcpWidth / 4), _
                                    x + hcpWidth * 2 + hcpSpace + CInt(hcpWidth / 8), _
                                    y + hcpWidth + CInt(hcpWidth / 4))


                Case HCPObjClass.HCPType.SubRoutine
                    g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)
                    g.DrawEllipse(pen, x + CInt(hcpWidth / 4), y + CInt(hcpWidth / 4), halfhcpWidth, halfhcpWidth)
                ' A return is a bar with four slanted strokes below it, placed at fifths of
                ' hcpWidth. With hcpWidth 16 the strokes start at x + 3, 6, 10 and 13 on the bar
                ' and end at 0, 3, 6 and 10 at the bottom.
                Case HCPObjClass.HCPType.SubReturn
                    g.DrawLine(pen, x, y, x + hcpWidth, y)
                    Dim i As Integer
                    For i = 1 To 4
                        g.DrawLine(pen, x + CInt(i * hcpWidth / 5), y, x + CInt((i - 1) * hcpWidth / 5), y + hcpWidth)
                    Next
                ' A jump is a triangle pointing down onto a bar at the bottom of the symbol.
                Case HCPObjClass.HCPType.Jump
                    g.DrawPolygon(pen, New PointF() _
                                        {New PointF(x, y), _
                                         New PointF(x + hcpWidth, y), _
                                         New PointF(x + halfhcpWidth, y + hcpWidth)})
                    g.DrawLine(pen, x, y + hcpWidth, x + hcpWidth, y + hcpWidth)

                Case HCPObjClass.HCPType.ExceptionCase
                    g.DrawLine(pen, x + halfhcpWidth, y, _
                                    x + halfhcpWidth, y + hcpWidth)
                Case Else
                    g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)
            End Select

            ' When none of the radio buttons is checked, the Graphics keeps its previous text
            ' rendering hint.
            If Me.FontNormalRdo.Checked Then
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
            ElseIf Me.FontAntiRdo.Checked Then
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            ElseIf Me.FontClearRdo.Checked Then
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            End If
            ' EOF names are drawn a quarter symbol higher than other names.
            If sel.Type = HCPObjClass.HCPType.EOF Then
                g.DrawString(sel.Name, Manfont, mybrush, _
                    x + hcpWidth + hcpSpace, y - hcpWidth / 4)
            Else
                'text描画
                g.DrawString(sel.Name, Manfont, mybrush, _
                            x + hcpWidth + hcpSpace, y)
            End If
        Else
            ' Nodes without an object are drawn as plain circles labelled with their tree text.
            g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)

            g.DrawString(n.Text, Manfont, mybrush, _
                            x + hcpWidth + hcpSpace, y)
        End If
        pen.Dispose()
        mybrush.Dispose()
        Manfont.Dispose()
    End Sub

    ''' <summary>
    ''' Estimates the chart size in grid units, with columns for nesting depth and rows of hcpWidth,
    ''' and converts the result to pixels. Each root counts 2 rows before its subtree, and the
    ''' overload below adds 2 rows for every single-line descendant plus one row per extra name
    ''' line. For example, a root with children A and B, where A has one child and all names are
    ''' single-line, gives depth 3 and 8 rows: 78 by 138 pixels at the default size.
    ''' </summary>
    Public Function getDrawSize(ByVal tView As TreeView) As Size

        Dim maxposx, maxh As Integer
        Dim thisPosX As Integer
        Dim childSize As Size
        Dim tn As TreeNode

        maxposx = 0
        maxh = 0        '一応、ストッパー
        For Each tn In tView.Nodes
            childSize = Nothing
            maxh = maxh + 2
            childSize = getDrawSize(tn, 1, maxposx, maxh)
            thisPosX = childSize.Width
            If maxposx < thisPosX Then
                maxposx = thisPosX
            End If
            ' maxh takes the returned height directly because the overload started counting from
            ' the running total passed in.
            maxh = childSize.Height
        Next

        Return New Size(maxposx * (hcpWidth + hcpSpace + halfhcpWidth), _
                        maxh * hcpWidth + (halfhcpWidth + hcpSpace))

    End Function


    ''' <summary>
    ''' Walks the node's children depth first, carrying the running row count in h and the current
    ''' depth in ww. It returns the largest depth seen as Width and the final row count as Height.
    ''' ww is raised for each child before the recursive call and lowered after it, so siblings
    ''' share the same depth.
    ''' </summary>
    Public Function getDrawSize(ByVal node As TreeNode, ByVal ww As Integer, _
                                ByVal w As Integer, ByVal h As Integer) As Size
        Dim tn As TreeNode
        Dim lineCnt As Integer
        Dim childSize As Size
        Dim s As String
        Dim tempHcp As HCPObjClass

        For Each tn In node.Nodes

            childSize = Nothing
            lineCnt = 0

            tempHcp = CType(tn.Tag, HCPObjClass)
            If tempHcp IsNot Nothing Then
                s = tempHcp.Name

                Dim sr As System.IO.StringReader
                sr = New System.IO.StringReader(s)

                ' Lines are counted until Peek reports no more characters. An empty name counts 0
                ' lines and therefore adds only 1 row.
                Do Until sr Is System.IO.TextReader.Null
                    If sr.Peek < 0 Then
                        Exit Do
                    End If
                    sr.ReadLine()
                    lineCnt = lineCnt + 1
                Loop

            Else
                lineCnt = 1
            End If

            ww = ww + 1
            h = h + (2 + (lineCnt - 1))
            childSize = getDrawSize(tn, ww, w, h)

            w = childSize.Width
            h = childSize.Height
            ww = ww - 1
        Next

        ' A leaf reports its own depth, so the greatest depth in the tree reaches the caller
        ' through w.
        If w < ww Then
            w = ww
        End If
        Return New Size(w, h)

    End Function

    ''' <summary>
    ''' The save dialog is offered only once a chart bitmap exists; the file itself is written in
    ''' SavePicDialog_FileOk.
    ''' </summary>
    Private Sub SavePic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavePic.Click
        If Me.DrawPictBox.Image IsNot Nothing Then
            Me.SavePicDialog.ShowDialog()
        Else
            MessageBox.Show("保存する画像が生成されていません。", _
                            "禁止事項", MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub SavePicDialog_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SavePicDialog.FileOk
        ' FilterIndex is 1-based. Indexes 1 to 3 save as BMP, PNG and JPEG, and any other index
        ' saves nothing.
        Select Case SavePicDialog.FilterIndex
            Case 1
                Me.DrawPictBox.Image.Save(SavePicDialog.FileName, Imaging.ImageFormat.Bmp)
            Case 2
                Me.DrawPictBox.Image.Save(SavePicDialog.FileName, Imaging.ImageFormat.Png)
            Case 3
                Me.DrawPictBox.Image.Save(SavePicDialog.FileName, Imaging.ImageFormat.Jpeg)
        End Select
    End Sub

    ''' <summary>
    ''' Prints the chart bitmap in tiles, one tile per call. The Static locals keep, across calls,
    ''' the next tile's top-left corner in image pixels, the page number and whether the comment
    ''' band has been dropped. Tiles go from left to right and then down a row, and everything is
    ''' reset after the last tile so the next print or preview starts over. Each page stacks the
    ''' header, the optional comments, the tile scaled by the page-setup zoom and the footer inside
    ''' the margins.
    ''' </summary>
    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage

        If Me.DrawPictBox.Image IsNot Nothing Then
            Static startY As Integer = 0
            Static startX As Integer = 0
            Static page As Integer = 1

            Dim tbHeight As Integer = 0 'txtbox height
            Static isOutOfCmtArea As Boolean = False
            Dim vMargin As Integer = 0
            Dim txtBottm As Integer = 0

            Dim hdrTxt As String
            Dim ftrTxt As String
            Dim printzoom As Single
            Dim cmtFont As Font

            printzoom = CSng(pageSetup.PrintZoomUpDown.Value)

            With hdrFtrFrm
                Dim drawFont As New Font(FontFamily.GenericSansSerif, 12, FontStyle.Regular, GraphicsUnit.Pixel)
                Dim stringFormat As New StringFormat


                If .PrintHdrChk.Checked Then

                    ' The open dialog's file name, which is also set after saving, is passed to
                    ' the header and footer formatter together with the page number.
                    If Not Me.OpenHCPDialog.FileName Is Nothing Then
                        hdrTxt = .SetHdrFtrTxtPrv(.HdrTxt.Text, _
                                                       Me.OpenHCPDialog.FileName, _
                                                       page.ToString)
                    Else
                        hdrTxt = .SetHdrFtrTxtPrv(.HdrTxt.Text, _
                                                       "", _
                                                       page.ToString)
                    End If

                    ' vMargin reserves the header height plus a 10-unit gap above the rest of the
                    ' page, and txtBottm does the same for the footer at the bottom.
                    vMargin = drawFont.Height
                    stringFormat.Alignment = .HeaderAlign
                    e.Graphics.DrawString(hdrTxt, drawFont, New SolidBrush(Color.Black), _
                                             New RectangleF(e.MarginBounds.Left, _
                                                           e.MarginBounds.Top, _
                                                           e.MarginBounds.Width, _
                                                           vMargin), _
                                             stringFormat)

                    vMargin = vMargin + 10
                End If

                If .PrintFtrChk.Checked Then

                    If Not Me.OpenHCPDialog.FileName Is Nothing Then
                        ftrTxt = .SetHdrFtrTxtPrv(.FtrTxt.Text, _
                                                       Me.OpenHCPDialog.FileName, _
                                                       page.ToString)
                    Else
                        ftrTxt = .SetHdrFtrTxtPrv(.FtrTxt.Text, _
                                                       "", _
                                                       page.ToString)
                    End If

                    txtBottm = drawFont.Height
                    stringFormat.Alignment = .FooterAlign
                    e.Graphics.DrawString(ftrTxt, drawFont, New SolidBrush(Color.Black), _
                                             New RectangleF(e.MarginBounds.Left, _
                                                           e.MarginBounds.Bottom - txtBottm, _
                                                           e.MarginBounds.Width, _
                                                           txtBottm), _
                                             stringFormat)

                    txtBottm = txtBottm + 10
                End If

                stringFormat.Dispose()
            End With

            ' The comment band is the comment text wrapped to the margin width, capped at the
            ' space between header and footer. The text is drawn only on the first tile, when
            ' startX and startY are both 0, since their bitwise Or is 0 only then. Later tiles in
            ' the first row keep the band empty, and rows below it leave the band out once
            ' isOutOfCmtArea is set.
            If Me.CommentsPrintChk.Checked And Not isOutOfCmtArea Then
                cmtFont = New Font(FontFamily.GenericSansSerif, printzoom * (hcpWidth - hcpWidth / 4), FontStyle.Regular, GraphicsUnit.Pixel)

                Dim sz As SizeF

                sz = e.Graphics.MeasureString(Me.CommentsBox.Text, _
                                                   cmtFont, _
                                                   New SizeF(e.MarginBounds.Width, e.MarginBounds.Height))

                tbHeight = sz.Height

                If tbHeight > e.MarginBounds.Height - vMargin - txtBottm Then
                    tbHeight = e.MarginBounds.Height - vMargin - txtBottm
                End If

                If (startY Or startX) = 0 Then
                    e.Graphics.DrawString(Me.CommentsBox.Text, cmtFont, _
                                           New SolidBrush(Color.Black), _
                                           New RectangleF(e.MarginBounds.X, _
                                                         e.MarginBounds.Y + vMargin, _
                                                         e.MarginBounds.Width, _
                                                         tbHeight))
                End If


            End If
            ' The tile size in image pixels is the free area divided by the zoom, less half a
            ' pixel, then rounded. For example, a 650-unit-wide margin at zoom 2 gives
            ' CInt(324.5), which is 324 columns printed 648 units wide.
            Dim rowCnt, columnCnt As Integer


            rowCnt = CInt((e.MarginBounds.Height - vMargin - tbHeight - txtBottm) / _
                               printzoom - 0.5)
            columnCnt = CInt(e.MarginBounds.Width / printzoom - 0.5)

            Dim imgCntX, imgCntY As Integer

            ' Near the right and bottom edges the tile shrinks to whatever remains of the image.
            If (Me.DrawPictBox.Image.Width - startX) < columnCnt Then
                imgCntX = Me.DrawPictBox.Image.Width - startX
            Else
                imgCntX = columnCnt
            End If

            If (Me.DrawPictBox.Image.Height - startY) < rowCnt Then
                imgCntY = Me.DrawPictBox.Image.Height - startY
            Else
                imgCntY = rowCnt
            End If

            ' The tile is printed only if the comment band leaves room. When the comments fill the
            ' whole area, no image is printed, the band is switched off, and the counters below
            ' move to a new page without advancing, so the same tile starts again on the next
            ' page.
            If tbHeight < e.MarginBounds.Height - vMargin - txtBottm Then
                Dim printImg As Bitmap
                Dim printImgRgn As Bitmap
                printImg = CType(Me.DrawPictBox.Image, Bitmap)

                printImgRgn = printImg.Clone(New Rectangle(startX, startY, imgCntX, imgCntY), Imaging.PixelFormat.DontCare)

                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                e.Graphics.DrawImage(printImgRgn, _
                                 e.MarginBounds.X, _
                                 e.MarginBounds.Y + vMargin + tbHeight, _
                                 imgCntX * printzoom, imgCntY * printzoom)
                printImgRgn.Dispose()
            Else
                'コメントが印刷範囲を超える
                imgCntY = 0
                imgCntX = 0
                isOutOfCmtArea = True
            End If
            ' After the last tile of a row the position wraps to the start of the next row, and
            ' after the last row the job ends. Ending resets the position, the page number and the
            ' comment-band flag, which the Static values would otherwise carry into the next
            ' print.
            If (Me.DrawPictBox.Image.Width - startX) <= columnCnt Then
                startX = 0
                If (Me.DrawPictBox.Image.Height - startY) <= rowCnt Then
                    e.HasMorePages = False
                    isOutOfCmtArea = False
                    startY = 0
                    page = 1
                Else
                    ' Rows after the first leave out the comment band.
                    isOutOfCmtArea = True
                    e.HasMorePages = True
                    startY = startY + imgCntY
                    page = page + 1
                End If
            Else
                e.HasMorePages = True
                startX = startX + imgCntX
                page = page + 1
            End If

        End If

    End Sub

    ''' <summary>
    ''' The preview runs the same PrintPage handler, so it shares the Static position and page
    ''' counters with real printing.
    ''' </summary>
    Private Sub MenuPrintPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPrintPrev.Click
        Me.PrintPrevDialog.Document = Me.PrintDoc
        Me.PrintPrevDialog.Document.DocumentName = "HCP Editor Document"
        ' Mono's preview leaves its own controller on the document; put the old one back for 印刷.
        Dim controller As PrintController = Me.PrintDoc.PrintController
        Me.PrintPrevDialog.ShowDialog()
        Me.PrintDoc.PrintController = controller
    End Sub

    Private Sub MenuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPrint.Click
        Me.PrintDialog.Document = Me.PrintDoc
        Me.PrintDialog.Document.DocumentName = "HCP Editor Document"
        ' Mono's print dialog leaves its status controller on the document; put the old one back for
        ' the preview.
        Dim controller As PrintController = Me.PrintDoc.PrintController
        If Me.PrintDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.PrintDoc.Print()
        End If
        Me.PrintDoc.PrintController = controller

    End Sub

    ''' <summary>
    ''' The dialog edits a fresh PageSettings copied from the document's current printer, paper,
    ''' margins and orientation. The values are copied back only on OK, so Cancel leaves printing
    ''' unchanged.
    ''' </summary>
    Private Sub MenuPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPageSetup.Click
        Me.pageSetup.pageSetting = New PageSettings

        With Me.pageSetup.pageSetting

            .PrinterSettings.PrinterName = Me.PrintDoc.PrinterSettings.PrinterName
            .PaperSize = Me.PrintDoc.DefaultPageSettings.PaperSize
            .PaperSource = Me.PrintDoc.DefaultPageSettings.PaperSource
            .Margins.Left = Me.PrintDoc.DefaultPageSettings.Margins.Left
            .Margins.Top = Me.PrintDoc.DefaultPageSettings.Margins.Top
            .Margins.Right = Me.PrintDoc.DefaultPageSettings.Margins.Right
            .Margins.Bottom = Me.PrintDoc.DefaultPageSettings.Margins.Bottom
            .Landscape = Me.PrintDoc.DefaultPageSettings.Landscape
        End With

        If Me.pageSetup.ShowDialog = Windows.Forms.DialogResult.OK Then
            With Me.PrintDoc
                .PrinterSettings.PrinterName = Me.pageSetup.pageSetting.PrinterSettings.PrinterName

                .DefaultPageSettings.PaperSize = Me.pageSetup.pageSetting.PaperSize
                .DefaultPageSettings.PaperSource = Me.pageSetup.pageSetting.PaperSource
                .DefaultPageSettings.Margins.Left = Me.pageSetup.pageSetting.Margins.Left
                .DefaultPageSettings.Margins.Top = Me.pageSetup.pageSetting.Margins.Top
                .DefaultPageSettings.Margins.Right = Me.pageSetup.pageSetting.Margins.Right
                .DefaultPageSettings.Margins.Bottom = Me.pageSetup.pageSetting.Margins.Bottom
                .DefaultPageSettings.Landscape = Me.pageSetup.pageSetting.Landscape
            End With

        End If

    End Sub

    ''' <summary>
    ''' Writes the number of comment lines, the comment text and then one line per node from
    ''' SaveHcp. Afterwards OpenHCPDialog.FileName is updated so headers and footers use the new
    ''' name.
    ''' </summary>
    Private Sub SaveHcpMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveHcpMenu.Click
        If Me.SaveHCPDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fs As FileStream
            fs = New FileStream(Me.SaveHCPDialog.FileName, FileMode.Create)

            Dim sw As StreamWriter
            sw = New StreamWriter(fs, Encoding.UTF8)

            ' Lines.Length is 0 for an empty comment box, yet WriteLine of the empty text still
            ' writes one empty line, which OpenHcp reads back as the last comment line.
            sw.WriteLine(Me.CommentsBox.Lines.Length)
            sw.WriteLine(Me.CommentsBox.Text)

            SaveHcp(sw, Me.ListTree.Nodes, 0)

            sw.Close()
            fs.Close()

            Me.OpenHCPDialog.FileName = Me.SaveHCPDialog.FileName

        End If
    End Sub

    ''' <summary>
    ''' "hcpdata" is the name CreatNew sets. With that name, or with no name, the user is asked for
    ''' a file; otherwise overwriting the current file is confirmed first.
    ''' </summary>
    Private Sub ReSaveHcpMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReSaveHcpMenu.Click
        If Me.SaveHCPDialog.FileName IsNot Nothing And _
                Me.SaveHCPDialog.FileName <> "hcpdata" Then

            If MessageBox.Show(Me.SaveHCPDialog.FileName + " に上書き保存しますか?", "確認", MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

        Else
            If Me.SaveHCPDialog.ShowDialog <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            Me.OpenHCPDialog.FileName = Me.SaveHCPDialog.FileName
        End If

        Dim fs As FileStream
        ' FileMode.Create truncates an existing file, so the whole chart is written again from the
        ' start.
        fs = New FileStream(Me.SaveHCPDialog.FileName, FileMode.Create)

        Dim sw As StreamWriter
        sw = New StreamWriter(fs, Encoding.UTF8)

        sw.WriteLine(Me.CommentsBox.Lines.Length)
        sw.WriteLine(Me.CommentsBox.Text)

        SaveHcp(sw, Me.ListTree.Nodes, 0)

        sw.Close()
        fs.Close()

    End Sub

    ''' <summary>
    ''' Writes each node depth first as "level,type,first name line", followed by "-1,0,line" for
    ''' each further line of the name. An exception node stores its type as -(type + 1), so type 0
    ''' becomes -1 and type 3 becomes -4, which stays negative even for type 0; OpenHcp reverses
    ''' this. Nodes without an object are written with type 0 and their tree text.
    ''' </summary>
    Private Sub SaveHcp(ByVal sw As StreamWriter, ByVal TNodes As TreeNodeCollection, _
                        ByVal level As Integer)
        Dim tn As TreeNode

        For Each tn In TNodes
            Dim hcp As HCPObjClass
            hcp = CType(tn.Tag, HCPObjClass)
            If hcp IsNot Nothing Then

                Dim sr As System.IO.StringReader
                sr = New System.IO.StringReader(hcp.Name)

                If hcp.IsException Then
                    sw.WriteLine(level.ToString + "," + _
                                    CStr(-Int(hcp.Type + 1)) + _
                                    "," + sr.ReadLine)

                Else
                    sw.WriteLine(level.ToString + "," + _
                                        CStr(Int(hcp.Type)) + _
                                    "," + sr.ReadLine)

                End If

                ' The first line has already been taken by ReadLine above, so the loop writes only
                ' the remaining lines and stops when Peek returns -1.
                Do Until sr Is System.IO.TextReader.Null
                    If sr.Peek = -1 Then
                        Exit Do
                    End If
                    sw.WriteLine("-1,0," + sr.ReadLine)
                Loop
                sr.Close()

                If tn.Nodes IsNot Nothing Then
                    SaveHcp(sw, tn.Nodes, level + 1)
                End If
            Else
                sw.WriteLine(level.ToString + ",0," + tn.Text)
                If tn.Nodes IsNot Nothing Then
                    SaveHcp(sw, tn.Nodes, level + 1)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Replacing the current tree is confirmed first. The reader is closed in Finally even when
    ''' parsing throws, and the save dialog takes the opened name so ReSaveHcpMenu overwrites this
    ''' file.
    ''' </summary>
    Private Sub OpenHcpMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenHcpMenu.Click

        If MessageBox.Show("編集中のデータを破棄して、ファイルを開きますか？", "ファイルを開く", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            If Me.OpenHCPDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim fs As FileStream
                fs = New FileStream(Me.OpenHCPDialog.FileName, FileMode.Open)

                Dim sr As StreamReader
                sr = New StreamReader(fs)
                Try
                    OpenHcp(sr)
                Finally
                    sr.Close()
                    fs.Close()
                End Try
                Me.SaveHCPDialog.FileName = Me.OpenHCPDialog.FileName
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the tree from the format SaveHcp writes. The first line is the comment line count,
    ''' followed by that many comment lines; each later line is either a node at the given level or,
    ''' with level -1, another line of the previous node's name. tempNode is the last node created
    ''' and targetNode the collection that receives the next node. Going one level deeper uses the
    ''' last node's children, and going up climbs parents from the last node.
    ''' </summary>
    Private Sub OpenHcp(ByVal sr As StreamReader)
        Dim dataLevel As Integer = 0
        Dim lastLevel As Integer = 0
        Dim tempNode As TreeNode
        Dim tempStrs() As String
        Dim LinesCnt, idx As Integer
        Dim targetNode As TreeNodeCollection
        targetNode = Me.ListTree.Nodes

        If Me.ListTree.Nodes IsNot Nothing Then
            Me.ListTree.Nodes.Clear()
        End If

        lastLevel = 0
        dataLevel = 0

        If sr IsNot System.IO.Stream.Null Then
            Dim s As String = sr.ReadLine
            If s Is Nothing Then Exit Sub
            Dim sb As New System.Text.StringBuilder
            Dim sw As New StringWriter(sb)
            ' A first line with fewer than three comma fields is read as the comment count. For a
            ' count of 3, the loop reads two lines with line breaks and the final read adds the
            ' third without one. For a count of 0 the loop does not run, and the single read
            ' consumes the empty line that SaveHcp writes for an empty box.
            If s.Split(","c).Length < 3 Then

                LinesCnt = CType(s, Integer)
                For idx = LinesCnt To 2 Step -1
                    sw.WriteLine(sr.ReadLine())
                Next
                sw.Write(sr.ReadLine)
            End If
            Me.CommentsBox.Text = sb.ToString
            sw.Close()

            Dim tempHcpObj As HCPObjClass
            Dim name As System.Text.StringBuilder
            Dim idx2 As Integer
            Dim strIdx As Integer
            Dim swName As System.IO.StringWriter

            Dim hcpType As HCPObjClass.HCPType
            Do Until sr Is System.IO.Stream.Null
                s = sr.ReadLine
                If s Is Nothing Then Exit Do
                tempStrs = s.Split(","c)

                dataLevel = tempStrs(0)

                ' A continuation line appends a line break and its text to the last node's name.
                ' Fields from the third one on are joined back with commas because the name itself
                ' may contain commas. The node's tree text stays the first line, as
                ' hcpNameTxt_TextChanged also keeps it.
                If dataLevel < 0 Then
                    If tempHcpObj IsNot Nothing Then
                        name = New System.Text.StringBuilder(tempHcpObj.Name)
                        swName = New StringWriter(name)
                        swName.WriteLine("")
                        strIdx = 2
                        swName.Write(tempStrs(strIdx))
                        Do While strIdx < tempStrs.Length - 1
                            strIdx = strIdx + 1
                            swName.Write("," + tempStrs(strIdx))
                        Loop
                        tempHcpObj.Name = name.ToString
                        swName.Close()
                    End If
                Else

                    ' A new object is built for each node line, and continuation lines extend it
                    ' until the next node line replaces it.
                    tempHcpObj = New HCPObjClass
                    ' Climbing lastLevel - dataLevel + 1 parents from the last node reaches the
                    ' new node's parent. After a node at level 3, a line at level 1 climbs three
                    ' times to the level-0 node, and the new node joins that node's children.
                    If dataLevel < lastLevel Then
                        For idx2 = 0 To lastLevel - dataLevel
                            tempNode = tempNode.Parent
                        Next
                        targetNode = tempNode.Nodes
                    ElseIf dataLevel > lastLevel Then
                        targetNode = tempNode.Nodes
                    End If
                    With tempHcpObj
                        strIdx = 2
                        .Name = tempStrs(2)
                        Do While strIdx < tempStrs.Length - 1
                            strIdx = strIdx + 1
                            .Name = .Name + "," + tempStrs(strIdx)
                        Loop

                        ' Negative codes undo SaveHcp's exception encoding: -4 sets IsException
                        ' and gives type -(-4 + 1) = 3.
                        hcpType = CType(tempStrs(1), HCPObjClass.HCPType)
                        If hcpType < 0 Then
                            .IsException = True
                            hcpType = -CType(hcpType + 1, HCPObjClass.HCPType)
                        End If
                        .Type = hcpType
                    End With

                    ' lastLevel changes only on node lines, so continuation lines do not disturb
                    ' the level tracking.
                    tempNode = Me.OpenAddHcp(targetNode, tempHcpObj)
                    lastLevel = dataLevel
                End If
            Loop

            Me.ListTree.ExpandAll()
        End If

    End Sub


    ''' <summary>
    ''' Appends a node for a loaded object, titled with its name as read so far, which is the first
    ''' line, and sets its image. Selection is mapped to CaseSelection, and SelectYes and SelectNo
    ''' to CasePattern. An EOF code becomes an exception-flagged Manage node that gets a Jump child
    ''' through AddHCPObj. No other child nodes are generated here, because the file lists every
    ''' child.
    ''' </summary>
    Private Function OpenAddHcp(ByVal nodes As TreeNodeCollection, ByRef hcpobj As HCPObjClass) As TreeNode
        Dim newNode As TreeNode

        newNode = nodes.Add(hcpobj.Name)
        newNode.Tag = hcpobj

        Select Case hcpobj.Type
            Case HCPObjClass.HCPType.Manage
                newNode.ImageIndex = 0
                newNode.SelectedImageIndex = 0

            Case HCPObjClass.HCPType.Selection
                hcpobj.Type = HCPObjClass.HCPType.CaseSelection
                newNode.ImageIndex = 1
                newNode.SelectedImageIndex = 1

            Case HCPObjClass.HCPType.SelectYes, _
                 HCPObjClass.HCPType.SelectNo
                hcpobj.Type = HCPObjClass.HCPType.CasePattern
                newNode.ImageIndex = 2
                newNode.SelectedImageIndex = 2

            Case HCPObjClass.HCPType.CaseSelection
                newNode.ImageIndex = 1
                newNode.SelectedImageIndex = 1

            Case HCPObjClass.HCPType.CasePattern
                newNode.ImageIndex = 2
                newNode.SelectedImageIndex = 2

            Case HCPObjClass.HCPType.FirstCheckRepetition
                newNode.ImageIndex = 3
                newNode.SelectedImageIndex = 3

            Case HCPObjClass.HCPType.EndCheckRepetition
                newNode.ImageIndex = 4
                newNode.SelectedImageIndex = 4

            Case HCPObjClass.HCPType.EOF
                hcpobj.Type = HCPObjClass.HCPType.Manage
                hcpobj.IsException = True
                newNode.ImageIndex = 0
                newNode.SelectedImageIndex = 0
                ' AddHCPObj sets HasJump on this object; the jump is named after the EOF node.
                AddHCPObj(HCPObjClass.HCPType.Jump, newNode, hcpobj.Name)

            Case HCPObjClass.HCPType.SubRoutine
                newNode.ImageIndex = 6
                newNode.SelectedImageIndex = 6
            Case HCPObjClass.HCPType.SubReturn
                newNode.ImageIndex = 7
                newNode.SelectedImageIndex = 7
                ' A loaded return, jump or exception case marks its parent, as adding one does.
                CType(newNode.Parent.Tag, HCPObjClass).HasReturn = True

            Case HCPObjClass.HCPType.Jump
                newNode.ImageIndex = 9
                newNode.SelectedImageIndex = 9
                CType(newNode.Parent.Tag, HCPObjClass).HasJump = True

            Case HCPObjClass.HCPType.ExceptionCase
                newNode.ImageIndex = 8
                newNode.SelectedImageIndex = 8
                CType(newNode.Parent.Tag, HCPObjClass).HasExceptionRequirement = True

            Case Else
                newNode.ImageIndex = 0
                newNode.SelectedImageIndex = 0

        End Select
        Return newNode
    End Function


    Private Sub ExitMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenu.Click
        Close()
    End Sub

    ''' <summary>
    ''' OK ends the whole application at once with End, and Cancel keeps the form open. ExitMenu
    ''' also comes through here, because Close raises Closing.
    ''' </summary>
    Private Sub HCPEditorMainFrm_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If MessageBox.Show("終了しますか？", "終了", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
            End
        Else
            e.Cancel = True
        End If

    End Sub


    ''' <summary>
    ''' Changes apply to the next drawing, not to the current bitmap. The results are rounded to
    ''' even: a size of 12 gives hcpSpace 2 because 1.5 rounds to 2, a size of 20 also gives 2
    ''' because 2.5 rounds to 2, and 15 gives halfhcpWidth 8.
    ''' </summary>
    Private Sub SizeUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SizeUpDown.ValueChanged
        hcpWidth = SizeUpDown.Value
        halfhcpWidth = SizeUpDown.Value / 2
        hcpSpace = SizeUpDown.Value / 8
    End Sub

    ''' <summary>
    ''' Starts a new chart with a single root. Both dialogs get the name "hcpdata", which
    ''' ReSaveHcpMenu treats as not yet saved.
    ''' </summary>
    Private Sub CreatNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreatNew.Click

        If MessageBox.Show("編集中のデータを破棄して、新規作成をしますか？", "新規作成", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Me.ListTree.Nodes.Clear()
            AddHcpNew()
            Me.OpenHCPDialog.FileName = "hcpdata"
            Me.SaveHCPDialog.FileName = "hcpdata"
        End If
    End Sub

    ''' <summary>
    ''' The root is a Manage node whose object name and tree text are the same label, so the name
    ''' box and the tree show the same text.
    ''' </summary>
    Private Sub AddHcpNew()
        Dim newHcp As New HCPObjClass
        Dim tempNode As TreeNode

        tempNode = Me.ListTree.Nodes.Add("開始")
        newHcp.Name = "開始"
        newHcp.Type = HCPObjClass.HCPType.Manage
        tempNode.Tag = newHcp
        tempNode.ImageIndex = 0
        tempNode.SelectedImageIndex = 0
    End Sub

    ''' <summary>
    ''' The font list holds only families that have a Regular style, matching the Regular fonts that
    ''' DrawObj and DrawHCPObj build from FontListCmb.Text.
    ''' </summary>
    Private Sub HCPEditorMainFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddHcpNew()

        Dim name As FontFamily
        For Each name In System.Drawing.FontFamily.Families
            If name.IsStyleAvailable(FontStyle.Regular) Then
                Me.FontListCmb.Items.Add(name.Name)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The case numbers are positions in the toolbar's button collection, so reordering the buttons
    ''' changes which command each one runs.
    ''' </summary>
    Private Sub ItmBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ItmBar.ButtonClick
        Select Case Me.ItmBar.Buttons.IndexOf(e.Button)
            Case 0 'lbl
                If Me.ListTree.SelectedNode IsNot Nothing Then
                    Me.ListTree.SelectedNode.BeginEdit()
                End If
            Case 1  'man
                CallingAddHCPObj(HCPObjClass.HCPType.Manage, Me.ListTree.SelectedNode, "Event")
            Case 2 'yn
                CallingAddHCPObj(HCPObjClass.HCPType.Selection, Me.ListTree.SelectedNode, "Select")
            Case 3 'cas
                CallingAddHCPObj(HCPObjClass.HCPType.CaseSelection, Me.ListTree.SelectedNode, "Select")
            Case 4 'cptn
                CallingAddHCPObj(HCPObjClass.HCPType.CasePattern, Me.ListTree.SelectedNode, "Case")
            Case 5 'while
                CallingAddHCPObj(HCPObjClass.HCPType.FirstCheckRepetition, Me.ListTree.SelectedNode, "Repeat")
            Case 6 'do
                CallingAddHCPObj(HCPObjClass.HCPType.EndCheckRepetition, Me.ListTree.SelectedNode, "Repeat")
            Case 7 'sub
                CallingAddHCPObj(HCPObjClass.HCPType.SubRoutine, Me.ListTree.SelectedNode, "SubRoutine")
            Case 8 'ret
                CallingAddHCPObj(HCPObjClass.HCPType.SubReturn, Me.ListTree.SelectedNode, "Return")
            Case 9 'jmp
                CallingAddHCPObj(HCPObjClass.HCPType.Jump, Me.ListTree.SelectedNode, "Jump")
            Case 10 'exc
                CallingAddHCPObj(HCPObjClass.HCPType.ExceptionCase, Me.ListTree.SelectedNode, "(Exception)")
            ' The flag is copied from the button's pushed state rather than flipped as in
            ' SetExp_Click, and the menu and exception-case commands follow it.
            Case 11 'ex
                If Me.ListTree.SelectedNode IsNot Nothing Then
                    Dim hcpobj As HCPObjClass
                    hcpobj = CType(Me.ListTree.SelectedNode.Tag, HCPObjClass)
                    If hcpobj IsNot Nothing Then
                        hcpobj.IsException = Me.FnBarExc.Pushed
                        Me.SetExc.Checked = hcpobj.IsException
                        Me.AddExCase.Visible = hcpobj.IsException
                        Me.AddExCase.Enabled = hcpobj.IsException
                        Me.FnBarECase.Enabled = hcpobj.IsException

                    End If
                End If

        End Select
    End Sub

    ''' <summary>
    ''' In insert mode (InsModeChk) the new node goes before the selected node as a sibling.
    ''' Otherwise it becomes the selected node's last child, or is placed before the last child
    ''' under the conditions in AddHCPObj.
    ''' </summary>
    Private Sub CallingAddHCPObj(ByVal newHcpType As HCPObjClass.HCPType, ByVal n As TreeNode, ByVal nodeTxt As String)
        If Me.InsModeChk.Checked Then
            InsertHCPObj(newHcpType, n, nodeTxt)
        Else
            AddHCPObj(newHcpType, n, nodeTxt)
        End If
    End Sub

    ''' <summary>
    ''' The tree shows only the first line of the name, which ReadLine returns, while the object
    ''' keeps the whole text.
    ''' </summary>
    Private Sub hcpNameTxt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hcpNameTxt.TextChanged
        If Me.ListTree.SelectedNode IsNot Nothing Then
            Dim sr As System.IO.StringReader
            Dim tempHcp As HCPObjClass

            sr = New System.IO.StringReader(Me.hcpNameTxt.Text)
            Me.ListTree.SelectedNode.Text = sr.ReadLine
            tempHcp = CType(Me.ListTree.SelectedNode.Tag, HCPObjClass)
            If tempHcp IsNot Nothing Then
                tempHcp.Name = Me.hcpNameTxt.Text
            End If
            sr.Close()
        End If
    End Sub

    Private Sub MenuHdrFtrSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHdrFtrSetup.Click
        Me.hdrFtrFrm.ShowDialog()
    End Sub

    Private Sub VerInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerInfo.Click
        Me.verInfFrm.ShowDialog()
    End Sub

#Region "change item menu clicked event"
    Private Sub CngToMan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CngToMan.Click
        ChangeItem(HCPObjClass.HCPType.Manage)
    End Sub

    Private Sub CngToFstRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CngToFstRep.Click
        ChangeItem(HCPObjClass.HCPType.FirstCheckRepetition)
    End Sub

    Private Sub CngToEndRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CngToEndRep.Click
        ChangeItem(HCPObjClass.HCPType.EndCheckRepetition)
    End Sub

    Private Sub CngToSub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CngToSub.Click
        ChangeItem(HCPObjClass.HCPType.SubRoutine)
    End Sub

    Private Sub CngToRet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CngToRet.Click
        ChangeItem(HCPObjClass.HCPType.SubReturn)
    End Sub

    Private Sub CngToJmp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CngToJmp.Click
        ChangeItem(HCPObjClass.HCPType.Jump)
    End Sub

#End Region

    ''' <summary>
    ''' Changes the selected node to one of the types in the change submenu and updates its image.
    ''' Becoming a return or jump is refused when the parent already has one, which includes
    ''' changing a return into a return. The new flag is set before the old type's flag is cleared,
    ''' so turning a jump into a return sets HasReturn and clears HasJump. A node without an object
    ''' receives only a new Manage object, whatever type was requested, and the menus are refreshed
    ''' at the end.
    ''' </summary>
    Private Sub ChangeItem(ByVal hcptype As HCPObjClass.HCPType)
        If Me.ListTree.SelectedNode Is Nothing Then
            MessageBox.Show("アイテムが選択されていません", _
                            "警告", MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            Dim selectNode As TreeNode

            selectNode = Me.ListTree.SelectedNode
            Dim temphcpobj As HCPObjClass
            temphcpobj = CType(selectNode.Tag, HCPObjClass)
            If temphcpobj IsNot Nothing Then

                Select Case hcptype

                    Case HCPObjClass.HCPType.Manage
                        selectNode.ImageIndex = 0
                        selectNode.SelectedImageIndex = 0

                    Case HCPObjClass.HCPType.FirstCheckRepetition
                        selectNode.ImageIndex = 3
                        selectNode.SelectedImageIndex = 3

                    Case HCPObjClass.HCPType.EndCheckRepetition
                        selectNode.ImageIndex = 4
                        selectNode.SelectedImageIndex = 4
                    Case HCPObjClass.HCPType.SubRoutine
                        selectNode.ImageIndex = 6
                        selectNode.SelectedImageIndex = 6
                    Case HCPObjClass.HCPType.SubReturn
                        If selectNode.Parent IsNot Nothing Then
                            Dim parenthcpobj As HCPObjClass
                            parenthcpobj = CType(selectNode.Parent.Tag, HCPObjClass)
                            If parenthcpobj IsNot Nothing Then
                                If parenthcpobj.HasReturn Then
                                    MessageBox.Show("すでに返りは設定されています。", "変更不可", MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Exclamation)
                                    Exit Sub
                                Else
                                    parenthcpobj.HasReturn = True
                                End If
                            End If
                        End If

                        selectNode.ImageIndex = 7
                        selectNode.SelectedImageIndex = 7
                    Case HCPObjClass.HCPType.Jump
                        If selectNode.Parent IsNot Nothing Then
                            Dim parenthcpobj As HCPObjClass
                            parenthcpobj = CType(selectNode.Parent.Tag, HCPObjClass)
                            If parenthcpobj IsNot Nothing Then
                                If parenthcpobj.HasJump Then
                                    MessageBox.Show("すでに飛び越しは設定されています。", "変更不可", MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Exclamation)
                                    Exit Sub
                                Else
                                    parenthcpobj.HasJump = True
                                End If
                            End If

                        End If
                        selectNode.ImageIndex = 9
                        selectNode.SelectedImageIndex = 9

                    Case Else

                End Select
                ' A return or jump changed into another type gives up its parent's flag.
                If selectNode.Parent IsNot Nothing AndAlso selectNode.Parent.Tag IsNot Nothing Then
                    Dim parenthcpobj As HCPObjClass
                    parenthcpobj = CType(selectNode.Parent.Tag, HCPObjClass)
                    If temphcpobj.Type = HCPObjClass.HCPType.SubReturn Then parenthcpobj.HasReturn = False
                    If temphcpobj.Type = HCPObjClass.HCPType.Jump Then parenthcpobj.HasJump = False
                End If
                temphcpobj.Type = hcptype
            Else
                selectNode.Tag = New HCPObjClass(Me.ListTree.SelectedNode.Text, _
                                             HCPObjClass.HCPType.Manage)
            End If
            selectNode = Nothing
        End If
        SetToolMenu(Me.ListTree.SelectedNode)
    End Sub

    Private Sub ReDrawBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReDrawBtn.Click
        DrawHCPEvent()
    End Sub

    Private Sub DrawPictBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawPictBox.Click
        Me.Panel1.Focus()
    End Sub

    ''' <summary>
    ''' The preview box shows the chosen family at size 18 and is disabled when the family has no
    ''' Regular style.
    ''' </summary>
    Private Sub FontListCmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontListCmb.SelectedIndexChanged
        Dim ff As System.Drawing.FontFamily
        ff = New FontFamily(Me.FontListCmb.Text)

        Me.FontPreviewTxt.Enabled = True
        If ff.IsStyleAvailable(FontStyle.Regular) Then
            Me.FontPreviewTxt.Font = New Font(ff, 18)
        Else
            Me.FontPreviewTxt.Font = New Font(1, 18)
            Me.FontPreviewTxt.Enabled = False
        End If


    End Sub
End Class
