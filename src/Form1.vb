' Runs a tree editor whose nodes each carry an HCPObjClass in their Tag, draws that tree as a
' diagram bitmap, and saves, loads, prints and exports it. Menu items and toolbar buttons pass a
' type and the selected node to CallingAddHCPObj, which either appends a child through AddHCPObj
' or inserts a sibling through InsertHCPObj and AddNewHcpObj. Both build the fixed child nodes
' some types need and keep the parent's HasReturn, HasJump and HasExceptionRequirement flags,
' which delete, drag-and-drop, ChangeItem and OpenAddHcp also update. DrawHCPEvent sizes the tree
' with DrawHCPObjSize, then draws it with DrawHCPObj and DrawObj into a new bitmap held by
' DrawPictBox, and that image is what SavePicDialog_FileOk writes and PrintDoc_PrintPage tiles
' across pages. Files are UTF-8 text: a comment line count, the comment text, then one
' "level,type,name" line per node in depth-first order, with "-1,0,text" lines for further lines
' of a name.
Option Strict Off
Imports System.Drawing.Printing
Imports System.IO

Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Marked single-threaded apartment because Windows Forms drag-and-drop and the common dialogs
    ''' used here require it; starts the message loop with a new HCPEditorMainFrm as the main
    ''' window.
    ''' </summary>
    <System.STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New HCPEditorMainFrm)
    End Sub

#Region "Form1の変数"
    'ヘッダーフッター設定貯め場(?)
    Dim hdrFtrFrm As HdrFtrStupFrm = New HdrFtrStupFrm
    ''' <summary>
    ''' Dialog forms are created once with this form and shown modally again and again, so whatever
    ''' the user set in them stays in place between showings; PrintDoc_PrintPage reads the
    ''' header/footer form's settings directly.
    ''' </summary>
    Dim verInfFrm As VerInfoFrm = New VerInfoFrm
    'ページセットアップ
    Dim pageSetup As HcpPageSetupDialog = New HcpPageSetupDialog
    '動的にサイズ変換するやつ
    Dim hcpWidth As Integer = 16
    ''' <summary>
    ''' Assigning the Double quotient to an Integer rounds it: with the default width 16 this is 8
    ''' and hcpSpace below is 2, so one indent step (hcpWidth + hcpSpace + halfhcpWidth) is 26
    ''' pixels.
    ''' </summary>
    Dim halfhcpWidth As Integer = hcpWidth / 2
    ''' <summary>
    ''' Gap between a symbol and its label. SizeUpDown_ValueChanged recomputes all three size fields
    ''' together, and every drawing distance is built from them.
    ''' </summary>
    Dim hcpSpace As Integer = hcpWidth / 8
#End Region

    ''' <summary>
    ''' Each Add menu handler hands a type, the selected node and a default label to
    ''' CallingAddHCPObj, which picks append or insert mode; the label becomes both the node text
    ''' and the Name of the new HCPObjClass.
    ''' </summary>
    Private Sub AddManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddManage.Click
        CallingAddHCPObj(HCPObjClass.HCPType.Manage, ListTree.SelectedNode, "Event")
    End Sub

    Private Sub AddSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSelect.Click
        ' The Selection type is stored as a CaseSelection with two cases labelled Yes and No, so
        ' this command and the multi-branch one differ only in the cases created.
        CallingAddHCPObj(HCPObjClass.HCPType.Selection, ListTree.SelectedNode, "Select")

    End Sub

    Private Sub AddCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCase.Click
        CallingAddHCPObj(HCPObjClass.HCPType.CaseSelection, ListTree.SelectedNode, "Select")
    End Sub

    Private Sub AddCasePtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddCasePtn.Click
        ' Adds one more case; SetToolMenu shows this command only on Selection and CaseSelection
        ' nodes.
        CallingAddHCPObj(HCPObjClass.HCPType.CasePattern, ListTree.SelectedNode, "Case")
    End Sub

    Private Sub AddWhile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddWhile.Click
        CallingAddHCPObj(HCPObjClass.HCPType.FirstCheckRepetition, ListTree.SelectedNode, "Repeat")
    End Sub

    Private Sub AddDoWhile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddDoWhile.Click
        ' Both loop kinds get an EOF child at once; under the end-checked kind every later child
        ' goes in before the last child, so the EOF stays at the bottom.
        CallingAddHCPObj(HCPObjClass.HCPType.EndCheckRepetition, ListTree.SelectedNode, "Repeat")
    End Sub

    Private Sub AddSub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSub.Click
        CallingAddHCPObj(HCPObjClass.HCPType.SubRoutine, ListTree.SelectedNode, "SubRoutine")
    End Sub

    Private Sub AddSubRet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSubRet.Click
        ' Refused with a message when the selected node already has a return child.
        CallingAddHCPObj(HCPObjClass.HCPType.SubReturn, ListTree.SelectedNode, "Return")
    End Sub

    ''' <summary>
    ''' Flips the selected item's exception flag and brings the menu check, the toolbar button and
    ''' the exception-case commands into line with it, so exception cases can only be added while
    ''' the flag is set.
    ''' </summary>
    Private Sub SetExp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetExc.Click
        Dim hcp As HCPObjClass

        ' A right-click on empty tree space leaves no node selected.
        If ListTree.SelectedNode Is Nothing Then Exit Sub
        hcp = ListTree.SelectedNode.Tag
        If Not (hcp Is Nothing) Then
            hcp.IsException = Not (hcp.IsException)
            SetExc.Checked = hcp.IsException
            FnBarExc.Pushed = hcp.IsException
            AddExCase.Visible = hcp.IsException
            AddExCase.Enabled = hcp.IsException
            FnBarECase.Enabled = hcp.IsException
        End If

    End Sub

    ''' <summary>
    ''' Refused with a message when the selected node already has a jump child.
    ''' </summary>
    Private Sub AddJump_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddJump.Click
        CallingAddHCPObj(HCPObjClass.HCPType.Jump, ListTree.SelectedNode, "Jump")
    End Sub

    ''' <summary>
    ''' Offered only while the selected node's exception flag is set; a second exception case under
    ''' the same parent is refused.
    ''' </summary>
    Private Sub AddExCase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddExCase.Click
        CallingAddHCPObj(HCPObjClass.HCPType.ExceptionCase, ListTree.SelectedNode, "(Exception)")
    End Sub

    ''' <summary>
    ''' Removes the selected node and its whole subtree after a confirmation, keeping three rules:
    ''' the root is never removed here, a case with no sibling is never removed, and a removed
    ''' return, jump or exception case frees its parent's flag.
    ''' </summary>
    Private Sub DeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteItem.Click
        Dim curHcp As HCPObjClass
        Dim parentHcp As HCPObjClass

        ' A right-click on empty tree space leaves no node selected.
        If ListTree.SelectedNode Is Nothing Then Exit Sub
        ' The root has no parent, so this command never removes it and the tree keeps its starting
        ' item.
        If Not (ListTree.SelectedNode.Parent Is Nothing) Then
            curHcp = ListTree.SelectedNode.Tag
            ' A CasePattern with neither a previous nor a next sibling is the last case left, so
            ' deleting it is refused; with two cases, either one may go.
            If Not (curHcp.Type = HCPObjClass.HCPType.CasePattern And _
                    ListTree.SelectedNode.NextNode Is Nothing And _
                    ListTree.SelectedNode.PrevNode Is Nothing) Then

                If MessageBox.Show("本当に削除しますか? 削除する場合、つながっている深層部(子ツリー)も一緒に削除されます。", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.OK Then
                    parentHcp = ListTree.SelectedNode.Parent.Tag
                    ' Clearing the flag lets the parent accept a new return, jump or exception case
                    ' later.
                    If curHcp.Type = HCPObjClass.HCPType.SubReturn Then
                        parentHcp.HasReturn = False
                    ElseIf curHcp.Type = HCPObjClass.HCPType.Jump Then
                        parentHcp.HasJump = False
                    ElseIf curHcp.Type = HCPObjClass.HCPType.ExceptionCase Then
                        parentHcp.HasExceptionRequirement = False
                    End If
                    ' Remove takes all descendants with it; flags held inside that subtree leave
                    ' with their nodes, so only the direct parent's flag needed clearing above.
                    ListTree.SelectedNode.Remove()
                End If

            Else
                MessageBox.Show("状態は最低1つ必要です。削除できません。", "禁止事項", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Else
            MessageBox.Show("これ以上削除できません。", "禁止事項", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ''' <summary>
    ''' BeginEdit starts in-place editing; ListTree_AfterLabelEdit stores the result when editing
    ''' ends.
    ''' </summary>
    Private Sub ChangeName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeName.Click
        If Not (ListTree.SelectedNode Is Nothing) Then
            ListTree.SelectedNode.BeginEdit()
        End If
    End Sub

#Region "ツリーノードIO"
    ''' <summary>
    ''' Creates a child of n with the given type and label and returns n, or Nothing when n is
    ''' Nothing or a second return, jump or exception case is refused. Types that need fixed
    ''' children build them by calling this function again on the new node, so a new selection, loop
    ''' or EOF item arrives complete. The parent's HasReturn, HasJump and HasExceptionRequirement
    ''' flags are checked and set here.
    ''' </summary>
    Private Function AddHCPObj(ByVal type As HCPObjClass.HCPType, ByVal n As TreeNode, ByVal nodetxt As String) As System.Windows.Forms.TreeNode
        Dim newNode As TreeNode
        Dim newhcp As HCPObjClass
        Dim parenthcp As HCPObjClass

        If n Is Nothing Then
            ' With no target node the function only warns and returns Nothing.
            MessageBox.Show("アイテムが選択されていません。アイテムを選択してください。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Else
            parenthcp = n.Tag
            If Not (parenthcp Is Nothing) Then
                ' When the parent is an end-checked loop, or already holds a return or jump, the
                ' new node goes in just before the parent's last child so that child stays at the
                ' bottom. The EOF exemption lets the loop's own EOF child be appended first.
                ' Example: under a loop whose children are Event and EOF, a new item lands between
                ' them.
                If (parenthcp.Type = HCPObjClass.HCPType.EndCheckRepetition And Not (type = HCPObjClass.HCPType.EOF)) Or _
                    parenthcp.HasReturn = True Or parenthcp.HasJump = True Then
                    newNode = New TreeNode("NoEvent")
                    If Not (n.LastNode Is Nothing) Then
                        ' Inserting at LastNode.Index moves the old last child down by one,
                        ' keeping it last.
                        n.Nodes.Insert(n.LastNode.Index, newNode)
                    Else
                        n.Nodes.Add(newNode)
                    End If
                Else
                    newNode = n.Nodes.Add("NoEvent")
                End If
            Else
                ' A node without an HCPObjClass gets a Manage object named after its text before
                ' the child is added, so the flag checks below have a parent object to read and
                ' set.
                Dim hcpobj As New HCPObjClass
                n.Tag = hcpobj
                hcpobj.Name = n.Text
                hcpobj.Type = HCPObjClass.HCPType.Manage
                parenthcp = hcpobj
                newNode = n.Nodes.Add("NoEvent")
            End If

            ' The constructor receives label and type; some cases below overwrite Type afterwards.
            newNode.Tag = New HCPObjClass(nodetxt, type)
            newhcp = newNode.Tag
            newNode.Text = nodetxt

            Select Case (type)
                Case HCPObjClass.HCPType.Manage
                    newNode.ImageIndex = 0
                    newNode.SelectedImageIndex = 0

                Case HCPObjClass.HCPType.Selection
                    newNode.ImageIndex = 1
                    newNode.SelectedImageIndex = 1
                    ' Type is rewritten before the two cases are added, so a two-way selection is
                    ' stored, saved and drawn as a CaseSelection holding cases Yes and No.
                    newhcp.Type = HCPObjClass.HCPType.CaseSelection
                    AddHCPObj(HCPObjClass.HCPType.CasePattern, newNode, "Yes")
                    AddHCPObj(HCPObjClass.HCPType.CasePattern, newNode, "No")

                Case HCPObjClass.HCPType.SelectYes
                    newNode.ImageIndex = 1
                    newNode.SelectedImageIndex = 1
                    ' These two types get a fixed Yes or No label in place of the one passed in.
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

                Case HCPObjClass.HCPType.FirstCheckRepetition
                    newNode.ImageIndex = 3
                    newNode.SelectedImageIndex = 3
                    ' The EOF child is built through the EOF case below, which expands it further.
                    AddHCPObj(HCPObjClass.HCPType.EOF, newNode, "EOF")

                Case HCPObjClass.HCPType.EndCheckRepetition
                    newNode.ImageIndex = 4
                    newNode.SelectedImageIndex = 4
                    AddHCPObj(HCPObjClass.HCPType.EOF, newNode, "EOF")

                Case HCPObjClass.HCPType.EOF
                    newNode.ImageIndex = 0
                    newNode.SelectedImageIndex = 0
                    ' An EOF item is kept as an exception-flagged Manage node with an
                    ' ExceptionCase child labelled (EOF) and a Jump child. The ExceptionCase is
                    ' added first; the Jump, added second, sets HasJump, so later additions under
                    ' this node land before the jump.
                    newhcp.Type = HCPObjClass.HCPType.Manage
                    newhcp.IsException = True
                    AddHCPObj(HCPObjClass.HCPType.ExceptionCase, newNode, "(EOF)")
                    AddHCPObj(HCPObjClass.HCPType.Jump, newNode, "Exception")

                Case HCPObjClass.HCPType.SubRoutine
                    newNode.ImageIndex = 6
                    newNode.SelectedImageIndex = 6

                Case HCPObjClass.HCPType.SubReturn
                    newNode.ImageIndex = 7
                    newNode.SelectedImageIndex = 7
                    ' A second return under one parent is refused: the node already placed is
                    ' taken out again and Nothing is returned, so the tree is left as it was.
                    If parenthcp.HasReturn = True Then
                        newNode.Remove()
                        MessageBox.Show("すでに返りは設定されています。", "追加不可", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return Nothing
                    Else
                        parenthcp.HasReturn = True
                    End If

                Case HCPObjClass.HCPType.Jump
                    newNode.ImageIndex = 9
                    newNode.SelectedImageIndex = 9
                    ' Same refusal rule as the return case, using HasJump.
                    If parenthcp.HasJump = True Then
                        newNode.Remove()
                        MessageBox.Show("すでに飛び越しは設定されています。", "追加不可", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return Nothing
                    Else
                        parenthcp.HasJump = True
                    End If

                Case HCPObjClass.HCPType.ExceptionCase
                    newNode.ImageIndex = 8
                    newNode.SelectedImageIndex = 8
                    ' Same rule with HasExceptionRequirement; DeleteItem, drag-and-drop and
                    ' OpenAddHcp clear or set these flags elsewhere.
                    If parenthcp.HasExceptionRequirement = True Then
                        newNode.Remove()
                        MessageBox.Show("すでに例外条件は設定されています。", "追加不可", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return Nothing
                    Else
                        parenthcp.HasExceptionRequirement = True
                    End If
                Case Else
                    newNode.ImageIndex = 0
                    newNode.SelectedImageIndex = 0
            End Select

            ' Expands the parent so the new child is visible; the parent, not the new node, is
            ' what comes back.
            n.Expand()
            Return n
        End If

    End Function

    ''' <summary>
    ''' Fills a node the caller has already placed in the tree: sets its text and a new HCPObjClass,
    ''' then applies the same per-type icons, fixed children and one-per-parent checks as AddHCPObj,
    ''' using parentHcp for the flags. Fixed children are built through AddHCPObj, so they are
    ''' appended under the new node the usual way. A refused return, jump or exception case is
    ''' removed again.
    ''' </summary>
    Private Function AddNewHcpObj(ByVal newNode As TreeNode, ByVal newHcpType As HCPObjClass.HCPType, ByVal nodeTxt As String, ByVal parentHcp As HCPObjClass)

        With newNode
            .Text = nodeTxt
            .Tag = New HCPObjClass(nodeTxt, newHcpType)
            Dim newhcp As HCPObjClass
            newhcp = .Tag

            Select Case (newHcpType)
                Case HCPObjClass.HCPType.Manage
                    .ImageIndex = 0

                Case HCPObjClass.HCPType.Selection
                    .ImageIndex = 1
                    newhcp.Type = HCPObjClass.HCPType.CaseSelection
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
                    newhcp.Type = HCPObjClass.HCPType.Manage
                    newhcp.IsException = True
                    AddHCPObj(HCPObjClass.HCPType.ExceptionCase, newNode, "(EOF)")
                    AddHCPObj(HCPObjClass.HCPType.Jump, newNode, "Exception")

                Case HCPObjClass.HCPType.SubRoutine
                    .ImageIndex = 6

                Case HCPObjClass.HCPType.SubReturn
                    .ImageIndex = 7
                    If parentHcp.HasReturn = True Then
                        .Remove()
                        MessageBox.Show("すでに返りは設定されています。", "追加不可", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return Nothing
                    Else
                        parentHcp.HasReturn = True
                    End If

                Case HCPObjClass.HCPType.Jump
                    .ImageIndex = 9
                    If parentHcp.HasJump = True Then
                        .Remove()
                        MessageBox.Show("すでに飛び越しは設定されています。", "追加不可", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return Nothing
                    Else
                        parentHcp.HasJump = True
                    End If

                Case HCPObjClass.HCPType.ExceptionCase
                    .ImageIndex = 8
                    If parentHcp.HasExceptionRequirement = True Then
                        .Remove()
                        MessageBox.Show("すでに例外条件は設定されています。", "追加不可", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return Nothing
                    Else
                        parentHcp.HasExceptionRequirement = True
                    End If
                Case Else
                    .ImageIndex = 0

            End Select

            ' Set once after the Select so the selected icon matches whatever ImageIndex the
            ' chosen case set.
            .SelectedImageIndex = .ImageIndex

        End With

    End Function

    ''' <summary>
    ''' Places the new item just before n as its sibling, then lets AddNewHcpObj fill it. A Nothing
    ''' node or the root, which has no parent, is skipped without a message, so insert mode does
    ''' nothing on the root.
    ''' </summary>
    Private Function InsertHCPObj(ByVal type As HCPObjClass.HCPType, ByVal n As TreeNode, ByVal nodetxt As String) As System.Windows.Forms.TreeNode
        Dim newNode As TreeNode
        Dim parentHcp As HCPObjClass

        If Not ((n Is Nothing) OrElse (n.Parent Is Nothing)) Then
            parentHcp = n.Parent.Tag
            newNode = New TreeNode(nodetxt)
            ' Inserting at n.Index pushes n one place down: with n at index 1, the new node takes
            ' index 1 and n moves to 2.
            n.Parent.Nodes.Insert(n.Index, newNode)
            AddNewHcpObj(newNode, type, nodetxt, parentHcp)
        End If


    End Function

    ''' <summary>
    ''' Menus and toolbar are set from the node about to be selected, before the selection changes.
    ''' </summary>
    Private Sub ListTree_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ListTree.BeforeSelect
        SetToolMenu(e.Node)
    End Sub

    ''' <summary>
    ''' Shows, hides, enables and disables the context menu items and toolbar buttons for the node's
    ''' type, so each command is reachable only where its result is allowed. Container types get
    ''' every add command, selections only the case command, and returns, jumps and EOF items none.
    ''' Controls not named in a branch keep the state the previous node left.
    ''' </summary>
    Private Sub SetToolMenu(ByVal node As TreeNode)
        Dim hcp As HCPObjClass
        hcp = node.Tag

        ' Renaming is offered for every node, tagged or not.
        ChangeName.Visible = True
        ChangeName.Enabled = True

        If Not (hcp Is Nothing) Then
            Select Case hcp.Type
                Case HCPObjClass.HCPType.Manage, HCPObjClass.HCPType.CasePattern, HCPObjClass.HCPType.FirstCheckRepetition, _
                     HCPObjClass.HCPType.EndCheckRepetition, HCPObjClass.HCPType.SubRoutine, HCPObjClass.HCPType.ExceptionCase
                    '基本的な項目がすべて設定可能
                    AddManage.Visible = True
                    AddManage.Enabled = True
                    FnBarMan.Enabled = True
                    AddSelect.Visible = True
                    AddSelect.Enabled = True
                    FnBarYN.Enabled = True
                    AddCase.Visible = True
                    AddCase.Enabled = True
                    FnBarCase.Enabled = True
                    AddWhile.Visible = True
                    AddWhile.Enabled = True
                    FnBarWhile.Enabled = True
                    AddDoWhile.Visible = True
                    AddDoWhile.Enabled = True
                    FnBarDo.Enabled = True
                    ' Cases may only be added under selections, so the case command is hidden for
                    ' these container types.
                    AddCasePtn.Visible = False
                    AddCasePtn.Enabled = False
                    FnBarCPtn.Enabled = False
                    AddSub.Visible = True
                    AddSub.Enabled = True
                    FnBarSub.Enabled = True
                    AddSubRet.Visible = True
                    AddSubRet.Enabled = True
                    FnBarRet.Enabled = True
                    AddJump.Visible = True
                    AddJump.Enabled = True
                    FnBarJump.Enabled = True
                    ' Exception cases are offered only while this node's exception flag is on,
                    ' matching SetExp_Click.
                    If hcp.IsException = True Then
                        AddExCase.Visible = True
                        AddExCase.Enabled = True
                        FnBarECase.Enabled = True
                    Else
                        AddExCase.Visible = False
                        AddExCase.Enabled = False
                        FnBarECase.Enabled = False
                    End If
                    SetExc.Visible = True
                    SetExc.Enabled = True
                    FnBarExc.Enabled = True
                    AddPtnSep.Visible = True
                    AddPtnSep.Enabled = True
                    DeleteItem.Visible = True
                    DeleteItem.Enabled = True
                    ChangeMenu.Visible = True
                    ChangeMenu.Enabled = True
                    ChangeMenuSep.Visible = True

                    ' A case cannot be changed into another type, so the change submenu and its
                    ' separator are hidden for it.
                    Select Case hcp.Type
                        Case HCPObjClass.HCPType.CasePattern
                            ChangeMenu.Visible = False
                            ChangeMenu.Enabled = False
                            ChangeMenuSep.Visible = False
                    End Select

                Case HCPObjClass.HCPType.Selection, HCPObjClass.HCPType.CaseSelection, HCPObjClass.HCPType.EOF, _
                     HCPObjClass.HCPType.SubReturn, HCPObjClass.HCPType.Jump
                    '最低限の設定
                    AddManage.Visible = False
                    AddManage.Enabled = False
                    FnBarMan.Enabled = False
                    AddSelect.Visible = False
                    AddSelect.Enabled = False
                    FnBarYN.Enabled = False
                    AddCase.Visible = False
                    AddCase.Enabled = False
                    FnBarCase.Enabled = False
                    AddWhile.Visible = False
                    AddWhile.Enabled = False
                    FnBarWhile.Enabled = False
                    AddDoWhile.Visible = False
                    AddDoWhile.Enabled = False
                    FnBarDo.Enabled = False
                    AddSub.Visible = False
                    AddSub.Enabled = False
                    FnBarSub.Enabled = False
                    AddSubRet.Visible = False
                    AddSubRet.Enabled = False
                    FnBarRet.Enabled = False
                    AddJump.Visible = False
                    AddJump.Enabled = False
                    FnBarJump.Enabled = False
                    AddExCase.Visible = False
                    AddExCase.Enabled = False
                    FnBarECase.Enabled = False
                    SetExc.Visible = False
                    SetExc.Enabled = False
                    FnBarExc.Enabled = False
                    ChangeMenu.Visible = True
                    ChangeMenu.Enabled = True
                    ChangeMenuSep.Visible = True

                    ' Selections accept new cases and may be deleted but not retyped; an EOF item
                    ' can be retyped but neither deleted nor given a case; a return or jump may be
                    ' deleted or retyped.
                    Select Case hcp.Type
                        Case HCPObjClass.HCPType.Selection, HCPObjClass.HCPType.CaseSelection
                            AddPtnSep.Visible = True
                            AddPtnSep.Enabled = True
                            AddCasePtn.Visible = True
                            AddCasePtn.Enabled = True
                            FnBarCPtn.Enabled = True
                            DeleteItem.Visible = True
                            DeleteItem.Enabled = True
                            ChangeMenu.Visible = False
                            ChangeMenu.Enabled = False
                            ChangeMenuSep.Visible = False
                        Case HCPObjClass.HCPType.EOF
                            AddPtnSep.Visible = False
                            AddPtnSep.Enabled = False
                            AddCasePtn.Visible = False
                            AddCasePtn.Enabled = False
                            FnBarCPtn.Enabled = False
                            DeleteItem.Visible = False
                            DeleteItem.Enabled = False
                        Case HCPObjClass.HCPType.SubReturn, HCPObjClass.HCPType.Jump
                            AddPtnSep.Visible = False
                            AddPtnSep.Enabled = False
                            AddCasePtn.Visible = False
                            AddCasePtn.Enabled = False
                            FnBarCPtn.Enabled = False
                            DeleteItem.Visible = True
                            DeleteItem.Enabled = True
                    End Select

                ' Any other type only loses the case command; everything else stays as the
                ' previous node left it.
                Case Else
                    AddCasePtn.Visible = False
                    AddCasePtn.Enabled = False
            End Select
            SetExc.Checked = hcp.IsException
        Else
            ' An untagged node gets no case command and the exception check is cleared.
            AddCasePtn.Visible = False
            AddCasePtn.Enabled = False
            SetExc.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Runs when in-place editing ends; e.Label is Nothing when the edit was cancelled, and then
    ''' nothing changes.
    ''' </summary>
    Private Sub ListTree_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles ListTree.AfterLabelEdit
        Dim hcp As HCPObjClass

        With e.Node
            hcp = .Tag
            If Not (hcp Is Nothing) And Not (e.Label Is Nothing) Then
                hcp.Name = e.Label
            End If
        End With

        If Not (e.Label Is Nothing) Then
            If hcpNameTxt.Text <> "" Then
                ' Replaces only the first line of the name box with the new label and keeps the
                ' rest: a box holding Read over file, relabelled Open, becomes Open over file. The
                ' change raises hcpNameTxt_TextChanged, which stores the whole text as the
                ' selected node's Name.
                hcpNameTxt.Text = hcpNameTxt.Text.Remove(0, hcpNameTxt.Lines(0).Length).Insert(0, e.Label)
            Else
                hcpNameTxt.Text = e.Label
            End If
        End If

    End Sub

    ''' <summary>
    ''' Selecting the node under the pointer before the context menu opens makes the menu commands
    ''' act on it.
    ''' </summary>
    Private Sub ListTree_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListTree.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ListTree.SelectedNode = ListTree.GetNodeAt(e.X, e.Y)
        End If
    End Sub

    Private Sub ListTree_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListTree.ItemDrag
        ' The dragged TreeNode itself is the drag data; DragOver and DragDrop read it back under
        ' its type name.
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Private Sub ListTree_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListTree.DragEnter
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub ListTree_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListTree.DragOver
        Dim t As TreeView = sender
        ' Drag coordinates arrive in screen pixels and must be converted before GetNodeAt can use
        ' them.
        Dim targetPoint As Point = t.PointToClient(New Point(e.X, e.Y))
        Dim movedNode As TreeNode
        Dim targetNode As TreeNode
        movedNode = e.Data.GetData("System.Windows.Forms.TreeNode")
        targetNode = CType(sender, TreeView).GetNodeAt(targetPoint)
        ' Dropping onto the dragged node or any of its descendants is refused, because the subtree
        ' would end up inside itself.
        ' Data dragged in from another program holds no TreeNode and is refused too.
        If targetNode IsNot Nothing AndAlso movedNode IsNot Nothing AndAlso GetChildNode(movedNode, targetNode) = False Then
            ' Selecting and expanding the hovered node shows where the drop will go and opens
            ' collapsed branches while dragging; the selection events also refresh the menus and
            ' the name box.
            ListTree.SelectedNode = targetNode
            ListTree.SelectedNode.Expand()
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Moves a dragged node by placing a clone at the drop point and then removing the original, so
    ''' the whole subtree moves. newNode ends up holding the node that becomes the clone's parent,
    ''' which is the node whose flag is set below.
    ''' </summary>
    Private Sub ListTree_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListTree.DragDrop
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) Then
            Dim tv As TreeView = sender
            Dim movedNode, targetNode, newNode As TreeNode
            Dim oldParent As TreeNode
            Dim movePoint As Point
            Dim newImage As HCPObjClass
            Dim targetImage, oldImage, newParentImage, oldParentImage As HCPObjClass
            movePoint = tv.PointToClient(New Point(e.X, e.Y))
            movedNode = e.Data.GetData("System.Windows.Forms.TreeNode")
            ' The old parent is read before anything changes, because its flag is cleared only
            ' after the clone is placed.
            oldParent = movedNode.Parent
            targetNode = CType(sender, TreeView).GetNodeAt(movePoint)
            ' Nothing can go before the root as its sibling, so a Ctrl drop on the root is ignored.
            If (targetNode IsNot Nothing) AndAlso Not GetChildNode(movedNode, targetNode) AndAlso _
                    (targetNode.Parent IsNot Nothing Or (e.KeyState And 8) = 0) Then
                ' KeyState 8 is the Ctrl key. With Ctrl the item lands just before the
                ' target as its sibling; without it, the item becomes the target's last child.
                If (e.KeyState And 8) = 8 Then
                    '単純にコピー
                    targetNode.Parent.Nodes.Insert(targetNode.Index, CType(movedNode.Clone(), TreeNode))
                    ' After the insert the target sits one index further down, so Index - 1
                    ' addresses the clone: with the target at 2, the clone takes 2 and the target
                    ' becomes 3.
                    targetNode.Parent.Nodes(targetNode.Index - 1).ExpandAll()
                    newNode = targetNode.Parent
                Else
                    'コピーして子へ追加
                    targetNode.Nodes.Add(movedNode.Clone)
                    targetNode.ExpandAll()
                    newNode = targetNode
                End If
                newImage = movedNode.Tag
                ' Only these three types carry a per-parent flag, so only they need the old parent
                ' cleared and the new parent marked.
                If newImage.Type = HCPObjClass.HCPType.SubReturn Then
                    targetImage = newNode.Tag
                    oldImage = oldParent.Tag
                    oldImage.HasReturn = False
                    targetImage.HasReturn = True

                ElseIf newImage.Type = HCPObjClass.HCPType.Jump Then
                    newParentImage = newNode.Tag
                    oldParentImage = oldParent.Tag

                    oldParentImage.HasJump = False
                    newParentImage.HasJump = True
                ElseIf newImage.Type = HCPObjClass.HCPType.ExceptionCase Then
                    newParentImage = newNode.Tag
                    oldParentImage = oldParent.Tag
                    oldParentImage.HasExceptionRequirement = False
                    newParentImage.HasExceptionRequirement = True
                End If

                ' The original goes last, after its clone is in place and the flags have moved.
                movedNode.Remove()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when searchNode is baseNode itself or any node in its subtree, searching
    ''' depth-first and stopping at the first hit. Example: for a chain A, B, C, GetChildNode(A, C)
    ''' misses among A's children, recurses into B, finds C among B's children and returns True.
    ''' </summary>
    Private Function GetChildNode(ByVal baseNode As TreeNode, ByVal searchNode As TreeNode) As Boolean
        Dim retFlg As Boolean

        If baseNode Is searchNode Then
            retFlg = True
            Return retFlg
        Else
            ' Direct children are tested first, so a match one level down needs no recursion.
            retFlg = baseNode.Nodes.Contains(searchNode)
            If Not retFlg Then
                Dim node As TreeNode
                For Each node In baseNode.Nodes
                    If Not (node Is Nothing) Then
                        retFlg = GetChildNode(node, searchNode)
                        If retFlg = True Then
                            Exit For
                        End If
                    End If
                Next

            End If
        End If

        Return retFlg
    End Function

    ''' <summary>
    ''' Loads the newly selected node's name into the name box and its exception flag into the
    ''' toolbar button, and shows the node's path in the status bar.
    ''' </summary>
    Public Sub ListTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ListTree.AfterSelect
        Dim hcp As HCPObjClass

        ' With no node, a starting item is created if the tree is empty and the top node is
        ' selected, so the code below has a selection to read.
        If e.Node Is Nothing Then
            If ListTree.TopNode Is Nothing Then
                AddHcpNew()
            End If
            ListTree.SelectedNode = ListTree.TopNode
        End If

        hcp = ListTree.SelectedNode.Tag

        If Not (hcp Is Nothing) Then
            ' Setting the box raises hcpNameTxt_TextChanged, which writes the first line back to
            ' the node text and the full text back to Name.
            hcpNameTxt.Text = hcp.Name
            FnBarExc.Pushed = hcp.IsException
        End If


        ' FullPath joins the node texts from the root down with the tree's path separator.
        StatusBar.Text = "Path:" & e.Node.FullPath


    End Sub

    Private Sub ListTree_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListTree.MouseMove

    End Sub

#End Region

#Region "Drawing関連"

    Private Sub DrawHCP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrawHCP.Click
        DrawHCPEvent()
    End Sub

    ''' <summary>
    ''' Draws in two passes. The first runs DrawHCPObjSize over a throwaway 1x1 bitmap only to get a
    ''' Graphics for text measurement, and receives the needed width in x and height in y through
    ''' ByRef. The second makes a bitmap of exactly that size, paints it white and draws the tree
    ''' into it, starting from the same x of 5 and y of hcpWidth so both passes line up.
    ''' </summary>
    Private Sub DrawHCPEvent()
        Dim brush As SolidBrush = New SolidBrush(Color.White)
        Dim MyBmp As Bitmap
        Dim myg As Graphics
        Dim size As Size = getDrawSize(ListTree)
        Dim x As Integer
        Dim y As Integer

        MyBmp = New Bitmap(1, 1)
        myg = Graphics.FromImage(MyBmp)
        ' Top margin of one symbol height and a left margin of 5 pixels, repeated for the second
        ' pass.
        y = hcpWidth
        x = 5
        DrawHCPObjSize(ListTree.Nodes, x, y, myg)
        myg.Dispose()
        MyBmp.Dispose()

        MyBmp = New Bitmap(x, y)
        myg = Graphics.FromImage(MyBmp)
        ' Filling from -1 with one extra pixel each way makes the white cover every edge pixel.
        myg.FillRectangle(brush, -1, -1, MyBmp.Width + 1, _
                          MyBmp.Height + 1)
        y = hcpWidth
        DrawHCPObj(ListTree.Nodes, 5, y, myg, MyBmp)

        ' The previous image is disposed before being replaced, so repeated redraws release their
        ' old bitmaps.
        If Not (DrawPictBox.Image Is Nothing) Then DrawPictBox.Image.Dispose()
        DrawPictBox.Image = MyBmp
        myg.Dispose()
    End Sub

    ''' <summary>
    ''' Draws one tree level top to bottom at column x, with each node's children one indent step to
    ''' the right. y is ByRef, so it carries through the recursion and ends below the last node
    ''' drawn; x is ByVal, so returning from the children restores the column. The steps match
    ''' DrawHCPObjSize, which sized the bitmap.
    ''' </summary>
    Private Sub DrawHCPObj(ByRef nodes As System.Windows.Forms.TreeNodeCollection, ByVal x As Integer, ByRef y As Integer, _
                            ByRef myg As Graphics, ByRef mybmp As Bitmap)
        Dim node As TreeNode
        Dim hcp As HCPObjClass
        Dim fontsize As SizeF
        ' Label font size is three quarters of hcpWidth in pixels, 12 at the default 16, in the
        ' family chosen in FontListCmb.
        Dim fnt As Font = New Font(FontListCmb.Text, hcpWidth - hcpWidth / 4, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim pen As Pen = New Pen(Color.Black)
        Dim tmpy As Integer

        For Each node In nodes
            tmpy = y
            myg.SmoothingMode = Drawing2D.SmoothingMode.None
            DrawObj(node, x, y, myg, mybmp)
            hcp = node.Tag
            If (Not (hcp Is Nothing)) Then
                fontsize = myg.MeasureString(hcp.Name, fnt)
            Else
                fontsize = myg.MeasureString(node.Text, fnt)
            End If

            ' Each node takes two symbol heights, or its label height plus one symbol height when
            ' the label is taller. At width 16 a one-line label moves y by 32, and a label
            ' measuring 40 pixels moves it by 56.
            If fontsize.Height > hcpWidth Then
                y = y + (fontsize.Height + hcpWidth)
            Else
                y += hcpWidth * 2
            End If
            ' Children start one indent step right: x + 16 + 2 + 8 = x + 26 at the default size.
            DrawHCPObj(node.Nodes, x + hcpWidth + hcpSpace + halfhcpWidth, y, myg, mybmp)
            myg.SmoothingMode = Drawing2D.SmoothingMode.None
            ' With a following sibling, a vertical line runs from the bottom of this symbol down
            ' to hcpWidth above the next sibling's top, where DrawObj's upward stub on that
            ' sibling closes the gap. Since y already includes this node's children, the line runs
            ' alongside the whole subtree.
            If Not (node.NextNode Is Nothing) Then
                myg.DrawLine(pen, x + halfhcpWidth, tmpy + hcpWidth, _
                             x + halfhcpWidth, y - hcpWidth)

            Else
                hcp = node.Tag
                If (Not (hcp Is Nothing)) Then
                    ' The last sibling gets an end mark: a small circle for a case, nothing for a
                    ' return or jump, and otherwise a short stub with a horizontal bar one symbol
                    ' wide.
                    If hcp.Type = HCPObjClass.HCPType.SelectNo Or hcp.Type = HCPObjClass.HCPType.CasePattern Then
                        myg.DrawEllipse(pen, x + halfhcpWidth - 1, tmpy + hcpWidth, 2, 2)
                    ElseIf Not (hcp.Type = HCPObjClass.HCPType.SubReturn) And _
                           Not (hcp.Type = HCPObjClass.HCPType.Jump) Then
                        myg.DrawLine(pen, x + halfhcpWidth, tmpy + hcpWidth, _
                                     x + halfhcpWidth, tmpy + hcpWidth + halfhcpWidth)
                        myg.DrawLine(pen, x, tmpy + hcpWidth + halfhcpWidth, _
                                     x + hcpWidth, tmpy + hcpWidth + halfhcpWidth)
                    End If
                Else
                    myg.DrawLine(pen, x + halfhcpWidth, tmpy + hcpWidth, _
                                     x + halfhcpWidth, tmpy + hcpWidth + halfhcpWidth)
                    myg.DrawLine(pen, x, tmpy + hcpWidth + halfhcpWidth, _
                                 x + hcpWidth, tmpy + hcpWidth + halfhcpWidth)

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' 描画の下準備。各要素のサイズを取ってそれ全部を合計したサイズを割り出す
    ''' </summary>
    Private Sub DrawHCPObjSize(ByRef nodes As System.Windows.Forms.TreeNodeCollection, ByRef x As Integer, _
                                ByRef y As Integer, ByRef myg As Graphics)
        ' Follows the same y steps as DrawHCPObj so the heights agree, and widens x to the right
        ' end of the furthest label; both return to the caller through ByRef.
        Dim node As TreeNode
        Dim hcp As HCPObjClass
        Dim fontsize As SizeF
        Dim fnt As Font = New Font(FontListCmb.Text, hcpWidth - (hcpWidth / 4), FontStyle.Regular, GraphicsUnit.Pixel)
        ' Static keeps basex across calls: it is set from x on the first call only, and each call
        ' adds one indent step on entry and removes it on exit, so basex follows the current
        ' depth. At the top level with x = 5 and width 16 it is 31, the label start (5 + 18) plus
        ' halfhcpWidth.
        Static basex As Integer = x

        basex += hcpWidth + hcpSpace + halfhcpWidth

        For Each node In nodes
            Dim newy As Integer = y
            hcp = node.Tag
            If hcp IsNot Nothing Then
                fontsize = myg.MeasureString(hcp.Name, fnt)
            Else
                fontsize = myg.MeasureString(node.Text, fnt)
            End If

            If fontsize.Height > hcpWidth Then
                y = y + (fontsize.Height + hcpWidth)
            Else
                y += hcpWidth * 2
            End If
            ' Example: at the top level a label 100 pixels wide pushes x to at least 131.
            If x < basex + fontsize.Width Then x = basex + fontsize.Width

            DrawHCPObjSize(node.Nodes, x, y, myg)

        Next
        ' Taking the step off again returns basex to its starting value after each complete pass,
        ' so the next drawing measures from the same base.
        basex -= (hcpWidth + hcpSpace + halfhcpWidth)

    End Sub

    ''' <summary>
    ''' Draws one node at (x, y): the branch line to its children if it has any, the link to the
    ''' node above, the symbol for its type and its label to the right. The pen, brush and font made
    ''' here are disposed at the end.
    ''' </summary>
    Private Sub DrawObj(ByVal n As TreeNode, ByVal x As Integer, _
                        ByVal y As Integer, ByRef g As Graphics, _
                        ByRef mybmp As Bitmap)
        Dim myhcp As HCPObjClass
        Dim pen As Pen = New Pen(Color.Black)
        Dim brush As SolidBrush = New SolidBrush(Color.Black)
        Dim ftsize As SizeF
        Dim fnt As Font = New Font(FontListCmb.Text, hcpWidth - hcpWidth / 4, _
                                   FontStyle.Regular, GraphicsUnit.Pixel)
        myhcp = n.Tag

        ' Only nodes with children get the branch line. It runs down from the label's left edge
        ' and across to x + 2 * hcpWidth + hcpSpace, the centre of the child column (x + 34 at the
        ' default size). The height is raised to at least hcpWidth so the corner meets the first
        ' child's upward stub, which reaches hcpWidth above that child.
        If Not (n.GetNodeCount(False) <= 0) Then
            ftsize = g.MeasureString(myhcp.Name, fnt)
            If ftsize.Height <= hcpWidth Then
                ftsize.Height = hcpWidth
            End If
            ' For an exception node the line starts on the circle's lower-right edge at 45
            ' degrees, halfhcpWidth * (1 + 1/sqrt 2) from the top-left corner, about 13.7 pixels
            ' at width 16, and ends in an arrowhead slanting down to the child column.
            If myhcp.IsException = True Then
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                ' AdjustableArrowCap takes width then height: 3.2 by 4 pixels at the default size.
                pen.CustomEndCap = New System.Drawing.Drawing2D.AdjustableArrowCap(hcpWidth / 5, hcpWidth / 4)
                g.DrawLines(pen, New PointF() {New PointF(x + halfhcpWidth * (1 + (1 / Math.Sqrt(2))), _
                                                          y + halfhcpWidth * (1 + (1 / Math.Sqrt(2)))), _
                                               New PointF(x + hcpWidth + hcpSpace, y + hcpWidth), _
                                               New PointF(x + hcpWidth + hcpSpace, y + ftsize.Height), _
                                               New PointF(x + hcpWidth * 2 + hcpSpace, _
                                                          y + ftsize.Height + halfhcpWidth)})
                ' Resetting EndCap drops the custom arrowhead so the lines drawn next with this
                ' pen end plainly.
                pen.EndCap = Drawing2D.LineCap.NoAnchor
                g.SmoothingMode = Drawing2D.SmoothingMode.None
            Else
                g.DrawLines(pen, New PointF() {New PointF(x + hcpWidth + hcpSpace, y), _
                                               New PointF(x + hcpWidth + hcpSpace, y + ftsize.Height), _
                                               New PointF(x + hcpWidth * 2 + hcpSpace, y + ftsize.Height)})
            End If
        End If
        ' A non-root node draws a stub up to hcpWidth above its top to meet the line from its
        ' previous sibling or its parent's branch; the root gets a half-length stub capped by a
        ' horizontal start bar.
        If Not (n.Parent Is Nothing) Then
            g.DrawLine(pen, x + halfhcpWidth, y, x + halfhcpWidth, y - hcpWidth)
        Else
            g.DrawLine(pen, x + halfhcpWidth, y, x + halfhcpWidth, y - halfhcpWidth)
            g.DrawLine(pen, x, y - halfhcpWidth, x + hcpWidth, y - halfhcpWidth)
        End If

        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        If Not (myhcp Is Nothing) Then
            Select Case myhcp.Type
                Case HCPObjClass.HCPType.Manage
                    g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)
                Case HCPObjClass.HCPType.Selection, HCPObjClass.HCPType.CaseSelection
                    g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)
                    ' Selection symbol: a circle holding a triangle that points right, its corners
                    ' at a quarter width from the left, at the right edge, and an eighth from top
                    ' and bottom.
                    g.DrawLines(pen, New PointF() {New PointF(x + hcpWidth / 4, y + hcpWidth / 8), _
                                               New PointF(x + hcpWidth, y + halfhcpWidth), _
                                               New PointF(x + hcpWidth / 4, y + _
                                                          (hcpWidth - hcpWidth / 8)), _
                                               New PointF(x + hcpWidth / 4, y + hcpWidth / 8)})
                Case HCPObjClass.HCPType.SelectYes, HCPObjClass.HCPType.SelectNo, _
                     HCPObjClass.HCPType.CasePattern
                    ' A case draws no circle, only a line from the centre across to the label and
                    ' one down the centre, forming a corner.
                    g.DrawLines(pen, New PointF() {New PointF(x + halfhcpWidth, y), _
                                               New PointF(x + hcpWidth + hcpSpace, y)})
                    g.DrawLines(pen, New PointF() {New PointF(x + halfhcpWidth, y), _
                                               New PointF(x + halfhcpWidth, y + hcpWidth)})

                Case HCPObjClass.HCPType.FirstCheckRepetition, HCPObjClass.HCPType.EndCheckRepetition
                    g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)
                    pen.EndCap = Drawing2D.LineCap.ArrowAnchor
                    ' The arc fits the middle half of the circle, 8 by 8 at width 16, and sweeps
                    ' 270 degrees clockwise from the top to finish at the left with an arrowhead.
                    g.DrawArc(pen, x + CInt(hcpWidth / 4), y + CInt(hcpWidth / 4), halfhcpWidth, halfhcpWidth, -90, 270)
                    pen.EndCap = Drawing2D.LineCap.NoAnchor

                Case HCPObjClass.HCPType.EOF
                    g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)
                    pen.EndCap = Drawing2D.LineCap.ArrowAnchor
                    ' EOF symbol: a circle with an arrow down to the right into the child column,
                    ' then a short drop ending in a small downward triangle with a bar under its
                    ' tip.
                    g.DrawLine(pen, x + hcpWidth, y + (halfhcpWidth), _
                               x + hcpWidth * 2 + hcpSpace, y + (halfhcpWidth) + CInt(hcpWidth / 4))
                    pen.EndCap = Drawing2D.LineCap.NoAnchor
                    g.DrawLine(pen, x + hcpWidth * 2 + hcpSpace, y + halfhcpWidth + CInt(hcpWidth / 4), _
                               x + hcpWidth * 2 + hcpSpace, y + hcpWidth - 1)
                    g.DrawLines(pen, New PointF() {New PointF(x + hcpWidth * 2 + hcpSpace - CInt(hcpWidth / 8), y + hcpWidth - 1), _
                                                   New PointF(x + hcpWidth * 2 + hcpSpace + CInt(hcpWidth / 8), y + hcpWidth - 1), _
                                                   New PointF(x + hcpWidth * 2 + hcpSpace, y + hcpWidth + CInt(hcpWidth / 4)), _
                                                   New PointF(x + hcpWidth * 2 + hcpSpace - CInt(hcpWidth / 8), y + hcpWidth - 1)})
                    g.DrawLine(pen, x + hcpWidth * 2 + hcpSpace - CInt(hcpWidth / 8), y + hcpWidth + CInt(hcpWidth / 4), _
                               x + hcpWidth * 2 + hcpSpace + CInt(hcpWidth / 8), y + hcpWidth + CInt(hcpWidth / 4))

                Case HCPObjClass.HCPType.SubRoutine
                    g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)
                    g.DrawEllipse(pen, x + CInt(hcpWidth / 4), y + CInt(hcpWidth / 4), halfhcpWidth, halfhcpWidth)

                Case HCPObjClass.HCPType.SubReturn
                    g.DrawLine(pen, x, y, x + hcpWidth, y)
                    Dim i As Integer
                    ' Four slanted hatch lines under the horizontal, a fifth of the width apart;
                    ' at width 16 they start 3, 6, 10 and 13 pixels from x and slope down to the
                    ' left.
                    For i = 1 To 4
                        g.DrawLine(pen, x + CInt(i * hcpWidth / 5), y, x + CInt((i - 1) * hcpWidth / 5), y + hcpWidth)
                    Next

                Case HCPObjClass.HCPType.Jump
                    ' Jump symbol: a downward-pointing triangle with a base line under its tip.
                    g.DrawPolygon(pen, New PointF() {New PointF(x, y), _
                                                   New PointF(x + hcpWidth, y), _
                                                   New PointF(x + halfhcpWidth, y + hcpWidth)})
                    g.DrawLine(pen, x, y + hcpWidth, x + hcpWidth, y + hcpWidth)

                Case HCPObjClass.HCPType.ExceptionCase
                    g.DrawLine(pen, x + halfhcpWidth, y, x + halfhcpWidth, y + hcpWidth)

                Case Else
                    g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)

            End Select

            'フォントスムージング処理
            If FontNormalRdo.Checked = True Then
                ' Text smoothing follows the three radio buttons; with none checked the Graphics
                ' keeps its current setting.
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
            ElseIf FontAntiRdo.Checked = True Then
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            ElseIf FontClearRdo.Checked = True Then
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            End If

            ' EOF labels are raised a quarter width above the other labels.
            If (myhcp.Type = HCPObjClass.HCPType.EOF) Then
                g.DrawString(myhcp.Name, fnt, brush, x + hcpWidth + hcpSpace, y - (hcpWidth / 4))
            Else
                g.DrawString(myhcp.Name, fnt, brush, x + hcpWidth + hcpSpace, y)
            End If

        Else
            ' An untagged node is drawn as a plain circle labelled with the node text.
            g.DrawEllipse(pen, x, y, hcpWidth, hcpWidth)
            g.DrawString(n.Text, fnt, brush, x + hcpWidth + hcpSpace, y)
        End If
        pen.Dispose()
        brush.Dispose()
        fnt.Dispose()

    End Sub

    ''' <summary>
    ''' Estimates a drawing size in grid units without measuring text: width is the deepest nesting
    ''' level times one indent step, height is two units per node plus one per extra name line,
    ''' times hcpWidth plus a margin. Example at width 16: a root with one child whose name has two
    ''' lines gives depth 2 and 5 units, so 52 by 90 pixels.
    ''' </summary>
    Public Function getDrawSize(ByVal tView As TreeView) As Size
        Dim myssize As Size
        Dim finaly As Integer
        Dim myNode As TreeNode
        Dim maxy As Integer
        Dim nowy As Integer = 0
        Dim tmpsize As Size

        finaly = 0
        For Each myNode In tView.Nodes
            tmpsize = Nothing
            ' Each top-level node adds two height units for itself; its own name lines are not
            ' counted, only those of its descendants.
            finaly += 2
            tmpsize = getDrawSize(myNode, 1, maxy, finaly)
            nowy = tmpsize.Width
            If maxy < nowy Then maxy = nowy
            finaly = tmpsize.Height
        Next
        myssize.Width = maxy * (hcpWidth + hcpSpace + halfhcpWidth)
        myssize.Height = (finaly * hcpWidth) + (halfhcpWidth + hcpSpace)
        Return myssize
    End Function

    ''' <summary>
    ''' Recurses through node's children with ww as the current depth and w, h as the running
    ''' maximum depth and total height, returned as Width and Height. Each child adds 2 + (lines -
    ''' 1) to h; an untagged child counts as one line.
    ''' </summary>
    Public Function getDrawSize(ByVal node As TreeNode, ByVal ww As Integer, ByVal w As Integer, ByVal h As Integer) As Size
        Dim myNode As TreeNode, myHcp As HCPObjClass, myssize As Size, i As Integer
        Dim tmpStr As String
        Dim tmpSr As StringReader

        For Each myNode In node.Nodes
            myssize = Nothing
            i = 0
            myHcp = myNode.Tag
            If Not (myHcp Is Nothing) Then
                tmpStr = myHcp.Name
                ' Counts name lines by reading until Peek reports the end; an empty name counts 0
                ' lines and adds only 1 to h.
                tmpSr = New StringReader(tmpStr)
                While tmpSr IsNot TextReader.Null
                    If (tmpSr.Peek < 0) Then Exit While
                    tmpSr.ReadLine()
                    i += 1
                End While
            Else
                i = 1
            End If
            ww += 1
            h += (2) + (i - 1)
            myssize = getDrawSize(myNode, ww, w, h)
            w = myssize.Width
            h = myssize.Height
            ww -= 1

        Next

        ' The deepest depth seen becomes the width.
        If w < ww Then w = ww

        myssize.Width = w
        myssize.Height = h


        Return myssize
    End Function

#End Region

#Region "DrawImageSave関連"
    ''' <summary>
    ''' The save dialog opens only when a drawing exists; the file is written in
    ''' SavePicDialog_FileOk.
    ''' </summary>
    Private Sub SavePic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavePic.Click
        If Not (DrawPictBox.Image Is Nothing) Then
            SavePicDialog.ShowDialog()
        Else
            MessageBox.Show("保存する画像が生成されていません。", "禁止事項", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub SavePicDialog_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SavePicDialog.FileOk


        ' FilterIndex is 1-based and follows the order of the dialog's filter list: 1 BMP, 2 PNG,
        ' 3 JPEG; any other index saves nothing.
        Select Case SavePicDialog.FilterIndex
            Case 1
                DrawPictBox.Image.Save(SavePicDialog.FileName, Imaging.ImageFormat.Bmp)
            Case 2
                DrawPictBox.Image.Save(SavePicDialog.FileName, Imaging.ImageFormat.Png)
            Case 3
                DrawPictBox.Image.Save(SavePicDialog.FileName, Imaging.ImageFormat.Jpeg)
        End Select

    End Sub
#End Region

#Region "印刷関連"

    ''' <summary>
    ''' Prints the drawn image over as many pages as needed, with an optional header and footer and,
    ''' on the first page, the comment text. Static locals keep the image offsets ptx and pty, the
    ''' page number and whether the comment is done between calls; they are reset after the last
    ''' page, so the next print or preview starts again at page 1. Pages run left to right through
    ''' one band of the image, then down to the next band.
    ''' </summary>
    Private Sub PrintDoc_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        '描画済み画像がある場合
        If Not (DrawPictBox.Image Is Nothing) Then
            'プリントする画像領域
            Static pty As Integer = 0, ptx As Integer = 0
            Static PrintPageCnt As Integer = 1
            Dim cmntLen As Integer = 0
            'コメント描画済み?
            Static printedCmnt As Boolean = False
            Dim hdrsize As Integer = 0
            Dim ftrsize As Integer = 0

            'Drawing.Bitmap型にする
            Dim mybmp As System.Drawing.Bitmap
            Dim regbmp As System.Drawing.Bitmap

#Region "ヘッダーとフッター描画"
            'ヘッダー、フッター用変数
            Dim hdrFrm As HdrFtrStupFrm = hdrFtrFrm
            ' Header and footer use a fixed 12-pixel sans-serif font; its Height is the band
            ' reserved for each, plus 10 pixels of spacing added after drawing.
            Dim hdrFtrFnt As New Font(FontFamily.GenericSansSerif, 12, FontStyle.Regular, _
                                      GraphicsUnit.Pixel)
            Dim hdrFtrsf As New StringFormat
            Dim hdrTxt As String
            Dim ftrTxt As String

            'ヘッダー設定
            If hdrFrm.PrintHdrChk.Checked = True Then
                '文字列にする
                If Not (OpenHCPDialog.FileName Is Nothing) Then
                    ' SetHdrFtrTxtPrv receives the template text, the open file's name or an empty
                    ' string, and the current page number as a string.
                    hdrTxt = hdrFrm.SetHdrFtrTxtPrv(hdrFrm.HdrTxt.Text, OpenHCPDialog.FileName, _
                                                     PrintPageCnt.ToString)
                Else
                    hdrTxt = hdrFrm.SetHdrFtrTxtPrv(hdrFrm.HdrTxt.Text, "", _
                                                    PrintPageCnt.ToString)
                End If
                hdrsize = hdrFtrFnt.Height
                hdrFtrsf.Alignment = hdrFrm.HeaderAlign

                e.Graphics.DrawString(hdrTxt, hdrFtrFnt, New SolidBrush(Color.Black), _
                                      New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top, _
                                                     e.MarginBounds.Width, hdrsize), hdrFtrsf)
                hdrsize = hdrsize + 10
            End If

            'フッター設定
            If hdrFrm.PrintFtrChk.Checked = True Then
                '文字列にする
                If Not (OpenHCPDialog.FileName Is Nothing) Then
                    ftrTxt = hdrFrm.SetHdrFtrTxtPrv(hdrFrm.FtrTxt.Text, OpenHCPDialog.FileName, _
                                                    PrintPageCnt.ToString)
                Else
                    ftrTxt = hdrFrm.SetHdrFtrTxtPrv(hdrFrm.FtrTxt.Text, "", _
                                                     PrintPageCnt.ToString)
                End If
                ftrsize = hdrFtrFnt.Height
                hdrFtrsf.Alignment = hdrFrm.FooterAlign

                ' The footer sits inside the bottom of the margin bounds, the same area the image
                ' uses, so ftrsize is taken off the image height below.
                e.Graphics.DrawString(ftrTxt, hdrFtrFnt, New SolidBrush(Color.Black), _
                                      New RectangleF(e.MarginBounds.Left, _
                                      e.MarginBounds.Bottom - ftrsize, _
                                      e.MarginBounds.Width, ftrsize), hdrFtrsf)
                ftrsize = ftrsize + 10

            End If
            hdrFtrsf.Dispose()
            hdrFrm = Nothing
#End Region
#Region "コメント印刷"
            'コメント印刷(1ページ目)
            If CommentsPrintChk.Checked = True And printedCmnt = False Then
                ' The comment uses the same three-quarter size as diagram labels and is measured
                ' wrapped to the margin width.
                Dim cmntfnt As New Font(FontFamily.GenericSansSerif, (hcpWidth - hcpWidth / 4), _
                                    FontStyle.Regular, GraphicsUnit.Pixel)
                Dim cmntsiz As SizeF
                cmntsiz = e.Graphics.MeasureString(CommentsBox.Text, cmntfnt, _
                                              New SizeF(e.MarginBounds.Width, e.MarginBounds.Height))
                cmntLen = cmntsiz.Height
                ' A comment taller than the space between header and footer is cut to that space.
                If (e.MarginBounds.Height - hdrsize - ftrsize) < cmntLen Then
                    cmntLen = e.MarginBounds.Height - hdrsize - ftrsize
                End If
                ' Bitwise Or gives zero only when both offsets are zero, so the comment text is
                ' drawn on the first page alone. On the other pages of the first band cmntLen is
                ' still computed and its space left free, so the image stays aligned across that
                ' band.
                If (ptx Or pty) = 0 Then
                    e.Graphics.DrawString(CommentsBox.Text, cmntfnt, _
                                      New SolidBrush(Color.Black), _
                                      New RectangleF(e.MarginBounds.X, _
                                                e.MarginBounds.Y + hdrsize, _
                                                e.MarginBounds.Width, cmntLen))
                End If
            End If
#End Region

#Region "HCP印刷"
            Dim destBmpW As Integer
            Dim destBmpH As Integer

            ' Each page takes the smaller of what remains of the image and the free area: width
            ' from the margin bounds, height from the margin bounds less header, comment and
            ' footer.
            If (DrawPictBox.Image.Width - ptx) < e.MarginBounds.Width Then
                destBmpW = DrawPictBox.Image.Width - ptx
            Else
                destBmpW = e.MarginBounds.Width
            End If

            If (DrawPictBox.Image.Height - pty) < e.MarginBounds.Height - hdrsize - cmntLen - ftrsize Then
                destBmpH = DrawPictBox.Image.Height - pty
            Else
                destBmpH = e.MarginBounds.Height - hdrsize - cmntLen - ftrsize
            End If

            ' When the comment fills the whole free height, no image is printed on this page and
            ' printedCmnt keeps the comment off the following pages.
            If cmntLen < e.MarginBounds.Height - hdrsize - ftrsize Then
                mybmp = DrawPictBox.Image
                'Ctypeキャストは利用不可
                regbmp = mybmp.Clone(New Rectangle(ptx, pty, destBmpW, destBmpH), Imaging.PixelFormat.DontCare)
                ' The cut-out piece is placed below the header and comment at destBmpW by destBmpH
                ' in page units.
                e.Graphics.DrawImage(regbmp, e.MarginBounds.X, e.MarginBounds.Y + hdrsize + cmntLen, destBmpW, destBmpH)
                regbmp.Dispose()
            Else
                destBmpH = 0
                destBmpW = 0
                printedCmnt = True
            End If

            '横幅側の印刷
            If DrawPictBox.Image.Width - ptx <= e.MarginBounds.Width Then
                ' When the rest of this band fits, the next page starts again at the left edge.
                ' Example: image 1000x1500, free area 650x900, no header, footer or comment: page
                ' 1 prints x 0-650, y 0-900; page 2 x 650-1000; pages 3 and 4 repeat both columns
                ' for y 900-1500, and printing stops.
                ptx = 0
                '縦幅(子ノード)の印刷
                If (DrawPictBox.Image.Height + cmntLen - pty) <= e.MarginBounds.Height - hdrsize - ftrsize Then
                    '全部印刷可能なら終了
                    e.HasMorePages = False
                    ' Resetting the statics readies them for the next print job.
                    printedCmnt = False
                    pty = 0
                    PrintPageCnt = 1
                Else
                    ' Moving down one band; the comment is done, so later bands get the full free
                    ' height.
                    printedCmnt = True
                    e.HasMorePages = True
                    pty += destBmpH
                    PrintPageCnt += 1
                End If
            Else
                ' More of the current band remains to the right.
                e.HasMorePages = True
                ptx += destBmpW
                PrintPageCnt += 1
            End If
#End Region
        End If
    End Sub


    ''' <summary>
    ''' The preview drives PrintDoc_PrintPage the same way a real print does.
    ''' </summary>
    Private Sub MenuPrintPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPrintPrev.Click

        PrintPrevDialog.Document = PrintDoc
        PrintPrevDialog.Document.DocumentName = "HCP Editor Document"
        PrintPrevDialog.ShowDialog()

    End Sub

    Private Sub MenuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPrint.Click
        PrintDialog.Document = PrintDoc
        PrintDialog.Document.DocumentName = "HCP Editor Document"
        ' Printing starts only when the user confirms the printer dialog.
        If PrintDialog.ShowDialog() = DialogResult.OK Then
            PrintDoc.Print()
        End If
    End Sub

#End Region

#Region "Menu関連"

    ''' <summary>
    ''' Passes PrintDoc to the page setup dialog and, on OK, copies the chosen settings in as the
    ''' document's defaults.
    ''' </summary>
    Private Sub MenuPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPageSetup.Click
        pageSetup.printDoc = PrintDoc

        If pageSetup.ShowDialog() = DialogResult.OK Then
            PrintDoc.DefaultPageSettings = pageSetup.pageSetting.Clone()
        End If
    End Sub

    ''' <summary>
    ''' Writes the file in the format OpenHcp reads: the comment's line count, the comment text,
    ''' then the tree through SaveHcp. FileMode.Create replaces any existing file. The open dialog
    ''' then holds the new name, which headers and footers print.
    ''' </summary>
    Private Sub SaveHcpMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveHcpMenu.Click
        Dim sw As System.IO.StreamWriter
        Dim fs As System.IO.FileStream

        If SaveHCPDialog.ShowDialog = DialogResult.OK Then
            fs = New System.IO.FileStream(SaveHCPDialog.FileName, IO.FileMode.Create)
            sw = New System.IO.StreamWriter(fs, System.Text.Encoding.UTF8)

            ' Lines.Length is 0 for an empty comment, yet WriteLine below still writes one empty
            ' line; OpenHcp reads one comment line for a count of 0 or 1 alike.
            sw.WriteLine(CommentsBox.Lines.Length)
            sw.WriteLine(CommentsBox.Text)
            SaveHcp(sw, ListTree.Nodes, 0)

            sw.Close()
            fs.Close()
            OpenHCPDialog.FileName = SaveHCPDialog.FileName
        End If

    End Sub

    ''' <summary>
    ''' Overwrites the current file after a yes/no check, or asks for a name when none has been
    ''' chosen; hcpdata is the placeholder CreatNew sets, so it counts as no name.
    ''' </summary>
    Private Sub ReSaveHcpMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReSaveHcpMenu.Click
        Dim sw As System.IO.StreamWriter
        Dim fs As System.IO.FileStream

        If (SaveHCPDialog.FileName IsNot Nothing) And SaveHCPDialog.FileName <> "hcpdata" Then
            If MessageBox.Show(SaveHCPDialog.FileName & " に上書き保存しますか?", "確認", MessageBoxButtons.YesNo) <> DialogResult.Yes Then
                Exit Sub
            End If
        Else
            If SaveHCPDialog.ShowDialog <> DialogResult.OK Then
                Exit Sub
            Else
                OpenHCPDialog.FileName = SaveHCPDialog.FileName
            End If
        End If


        ' The write sequence matches SaveHcpMenu_Click, and both must stay in step with OpenHcp.
        fs = New System.IO.FileStream(SaveHCPDialog.FileName, IO.FileMode.Create)
        sw = New System.IO.StreamWriter(fs, System.Text.Encoding.UTF8)

        sw.WriteLine(CommentsBox.Lines.Length)
        sw.WriteLine(CommentsBox.Text)
        SaveHcp(sw, ListTree.Nodes, 0)

        sw.Close()
        fs.Close()

    End Sub

    ''' <summary>
    ''' Writes each node depth-first as level, type and the first line of the name, with level 0 at
    ''' the top; each further line of the name follows as its own -1,0,text line. Untagged nodes are
    ''' written as type 0 with their node text.
    ''' </summary>
    Private Sub SaveHcp(ByVal sw As System.IO.StreamWriter, _
                        ByVal TNodes As System.Windows.Forms.TreeNodeCollection, ByVal level As Integer)
        Dim TNode As TreeNode
        Dim hcp As HCPObjClass
        Dim sr As StringReader
        For Each TNode In TNodes
            hcp = TNode.Tag
            If Not (hcp Is Nothing) Then
                sr = New StringReader(hcp.Name)
                ' An exception node stores its type as -(type + 1) so that even type 0 comes out
                ' negative: 0 becomes -1 and 3 becomes -4. OpenHcp reverses this.
                If hcp.IsException = True Then
                    sw.WriteLine(level.ToString & "," & _
                                 -(Int(hcp.Type) + 1).ToString & _
                                 "," & sr.ReadLine())
                Else
                    sw.WriteLine(level.ToString & "," & _
                                 (Int(hcp.Type)).ToString & "," & sr.ReadLine())
                End If
                ' Example: a node at level 1 with type value t and the name Read over file gives
                ' 1,t,Read followed by -1,0,file.
                Do While sr.Peek() <> -1
                    sw.WriteLine("-1,0," & sr.ReadLine())
                Loop
                sr.Close()
                If Not TNode.Nodes Is Nothing Then
                    SaveHcp(sw, TNode.Nodes, level + 1)
                End If
            Else
                sw.WriteLine(level.ToString & ",0," & TNode.Text)
                If Not TNode.Nodes Is Nothing Then
                    SaveHcp(sw, TNode.Nodes, level + 1)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Replaces the current tree with a file's content after confirmation. The Finally block closes
    ''' the reader and file even when parsing throws; the save dialog then takes the file name, so
    ''' ReSaveHcpMenu_Click overwrites that file.
    ''' </summary>
    Private Sub OpenHcpMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenHcpMenu.Click
        Dim sr As System.IO.StreamReader
        Dim fs As System.IO.FileStream

        If MessageBox.Show("編集中のデータを破棄して、ファイルを開きますか？", "ファイルを開く", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            If OpenHCPDialog.ShowDialog = DialogResult.OK Then
                fs = New System.IO.FileStream(OpenHCPDialog.FileName, IO.FileMode.Open)
                sr = New System.IO.StreamReader(fs)

                Try
                    OpenHcp(sr)
                Finally
                    sr.Close()
                    fs.Close()
                End Try
                SaveHCPDialog.FileName = OpenHCPDialog.FileName
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from the format SaveHcp writes. It keeps the previously added node in
    ''' tNode and its level in nowlen, and each new line's level decides whether the node goes among
    ''' the previous node's children, its siblings, or the children of an ancestor.
    ''' </summary>
    Private Sub OpenHcp(ByVal sr As StreamReader)
        Dim hcpdata As String()
        Dim nowlen As Integer
        Dim len As Integer


        If Not (ListTree.Nodes Is Nothing) Then
            ListTree.Nodes.Clear()
        End If

        Dim nodes As System.Windows.Forms.TreeNodeCollection = ListTree.Nodes
        Dim tNode As TreeNode

        nowlen = 0    'parentつづけてdepthが同じならそのままparent = parent.parentをやる
        Dim i As Integer = 0    'deptは常にnowlen - 1のはず 違う場合処理停止


        Dim readtxt As String
        Dim addHcp As HCPObjClass
        If Not sr Is System.IO.Stream.Null Then
            readtxt = sr.ReadLine

            ' An empty file leaves the tree empty.
            If readtxt Is Nothing Then Exit Sub

            Dim stnomem As Integer = 0
            Dim ctxt As New System.Text.StringBuilder
            Dim ctxtw As New System.IO.StringWriter(ctxt)

            ' A first line with fewer than three comma fields is the comment's line count N: N - 1
            ' lines are copied with line breaks and one more without. N = 3 reads three lines; N =
            ' 0 or 1 reads one.
            If readtxt.Split(","c).Length < 3 Then
                stnomem = readtxt
                While stnomem >= 2
                    ctxtw.WriteLine(sr.ReadLine())
                    stnomem -= 1
                End While
                ctxtw.Write(sr.ReadLine)
            End If
            CommentsBox.Text = ctxt.ToString
            ctxtw.Close()

            Do While Not sr Is System.IO.Stream.Null
                readtxt = sr.ReadLine
                If readtxt Is Nothing Then
                    Exit Do
                End If

                hcpdata = readtxt.Split(","c)
                ' The level is the first field, converted implicitly under Option Strict Off; -1
                ' marks a continuation line.
                len = hcpdata(0)

                ' A continuation adds a line break and the rest of the line to the last node's
                ' Name, joining fields from index 2 with commas again, since a name may contain
                ' commas.
                If len < 0 Then
                    If Not (addHcp Is Nothing) Then
                        Dim bldr As New System.Text.StringBuilder(addHcp.Name)
                        Dim wtr As New System.IO.StringWriter(bldr)
                        Dim txtidx As Integer

                        wtr.WriteLine("")
                        txtidx = 2
                        wtr.Write(hcpdata(txtidx))
                        Do Until txtidx >= hcpdata.Length - 1
                            txtidx += 1
                            wtr.Write("," & hcpdata(txtidx))
                        Loop
                        addHcp.Name = bldr.ToString
                        wtr.Close()
                    End If
                Else
                    addHcp = New HCPObjClass

                    ' Going back up, the loop climbs nowlen - len + 1 parents from the previous
                    ' node to reach the new node's parent. Example: previous node at level 3, new
                    ' at level 1: three climbs reach the level-0 node, whose children receive the
                    ' new node.
                    If len < nowlen Then
                        For i = 0 To (nowlen - len)
                            tNode = tNode.Parent
                        Next

                        nodes = tNode.Nodes
                    ElseIf len > nowlen Then
                        nodes = tNode.Nodes
                    End If

                    With addHcp
                        Dim idx As Integer = 2

                        ' Fields from index 2 onward are joined with commas again to restore a
                        ' name that contained commas.
                        .Name = hcpdata(2)
                        Do Until idx >= (hcpdata.Length - 1)
                            idx += 1
                            .Name = .Name & "," & hcpdata(idx)
                        Loop

                        Dim iNum As Integer = hcpdata(1)

                        ' Undoes SaveHcp's -(type + 1): -4 gives the exception flag and type 3.
                        If iNum < 0 Then
                            .IsException = True
                            iNum = (0 - (iNum + 1))
                        End If

                        .Type = iNum
                    End With

                    ' OpenAddHcp adds the node, sets its icon and may rewrite its type; the
                    ' returned node is the reference point for the next line.
                    tNode = OpenAddHcp(nodes, addHcp)
                    nowlen = len
                End If
            Loop
            ListTree.ExpandAll()
        End If

    End Sub

    ''' <summary>
    ''' Appends a loaded item to the given collection with its icon and rewrites types the editor
    ''' would not keep: Selection to CaseSelection, SelectYes and SelectNo to CasePattern, EOF to an
    ''' exception-flagged Manage. A return, jump or exception case marks its parent's flag.
    ''' </summary>
    Private Function OpenAddHcp(ByVal nodes As System.Windows.Forms.TreeNodeCollection, ByRef hcpobj As HCPObjClass) As System.Windows.Forms.TreeNode
        Dim newNode As TreeNode
        newNode = nodes.Add(hcpobj.Name)
        newNode.Tag = hcpobj
        Select Case (hcpobj.Type)
            Case HCPObjClass.HCPType.Manage
                newNode.ImageIndex = 0
                newNode.SelectedImageIndex = 0
            Case HCPObjClass.HCPType.Selection
                hcpobj.Type = HCPObjClass.HCPType.CaseSelection
                newNode.ImageIndex = 1
                newNode.SelectedImageIndex = 1
            Case HCPObjClass.HCPType.SelectYes, HCPObjClass.HCPType.SelectNo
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
                ' An EOF entry also gets a Jump child through AddHCPObj, labelled with the EOF
                ' item's own name.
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

    Private Sub ExitMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitMenu.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing asks for confirmation; on OK the End statement stops the whole program at once,
    ''' otherwise closing is cancelled. ExitMenu_Click and the window's close button both arrive
    ''' here.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If MessageBox.Show("終了しますか？", "終了", MessageBoxButtons.OKCancel) = DialogResult.OK Then
            End
        Else
            e.Cancel = True
        End If
    End Sub

#End Region

#Region "ツールバー/メニュー設定"
    ''' <summary>
    ''' New sizes apply from the next drawing. Convert.ToInt32 rounds halves to even, so a size of
    ''' 20 gives 20, 10 and 2, since 2.5 rounds to 2.
    ''' </summary>
    Private Sub SizeUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SizeUpDown.ValueChanged
        hcpWidth = Convert.ToInt32(SizeUpDown.Value)
        halfhcpWidth = Convert.ToInt32(SizeUpDown.Value / 2)
        hcpSpace = Convert.ToInt32(SizeUpDown.Value / 8)
    End Sub

    ''' <summary>
    ''' Clears the tree, adds the starting item and sets both dialogs to the placeholder name
    ''' hcpdata, which ReSaveHcpMenu_Click treats as unsaved.
    ''' </summary>
    Private Sub CreatNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreatNew.Click
        If MessageBox.Show("編集中のデータを破棄して、新規作成をしますか？", "新規作成", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ListTree.Nodes.Clear()
            AddHcpNew()
            OpenHCPDialog.FileName = "hcpdata"
            SaveHCPDialog.FileName = "hcpdata"
        End If

    End Sub

    ''' <summary>
    ''' Adds a Manage root tagged with a matching HCPObjClass; used on load, for a new file and when
    ''' a selection finds the tree empty.
    ''' </summary>
    Private Sub AddHcpNew()
        Dim addHcp As HCPObjClass = New HCPObjClass
        Dim newNode As TreeNode

        newNode = ListTree.Nodes.Add("開始")
        addHcp.Name = "開始"
        addHcp.Type = HCPObjClass.HCPType.Manage
        newNode.Tag = addHcp
        newNode.ImageIndex = 0
        newNode.SelectedImageIndex = 0
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fam As FontFamily

        AddHcpNew()
        ' FontListCmb supplies the family name for every drawing font, so it is filled with each
        ' installed family.
        For Each fam In FontFamily.Families
            FontListCmb.Items.Add(fam.Name)
        Next
    End Sub

    ''' <summary>
    ''' Acts on the pressed button's position in ItmBar.Buttons, so reordering the buttons changes
    ''' what each one does.
    ''' </summary>
    Private Sub ItmBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ItmBar.ButtonClick
        Dim hcp As HCPObjClass

        Select Case ItmBar.Buttons.IndexOf(e.Button)
            Case 0 '編集
                If Not (ListTree.SelectedNode Is Nothing) Then
                    ListTree.SelectedNode.BeginEdit()
                End If
            Case 1 '処理
                CallingAddHCPObj(HCPObjClass.HCPType.Manage, ListTree.SelectedNode, "Event")
            Case 2 '二分
                CallingAddHCPObj(HCPObjClass.HCPType.Selection, ListTree.SelectedNode, "Select")
            Case 3 '多分岐
                CallingAddHCPObj(HCPObjClass.HCPType.CaseSelection, ListTree.SelectedNode, "Select")
            Case 4 '状態(場合によってはなし?)
                CallingAddHCPObj(HCPObjClass.HCPType.CasePattern, ListTree.SelectedNode, "Case")
            Case 5 '先頭判断繰り返し
                CallingAddHCPObj(HCPObjClass.HCPType.FirstCheckRepetition, ListTree.SelectedNode, "Repeat")
            Case 6 '末尾判断繰り返し
                CallingAddHCPObj(HCPObjClass.HCPType.EndCheckRepetition, ListTree.SelectedNode, "Repeat")
            Case 7 '関数
                CallingAddHCPObj(HCPObjClass.HCPType.SubRoutine, ListTree.SelectedNode, "SubRoutine")
            Case 8 '返り
                CallingAddHCPObj(HCPObjClass.HCPType.SubReturn, ListTree.SelectedNode, "Return")
            Case 9 '飛び越し
                CallingAddHCPObj(HCPObjClass.HCPType.Jump, ListTree.SelectedNode, "Jump")
            Case 10 '例外条件
                CallingAddHCPObj(HCPObjClass.HCPType.ExceptionCase, ListTree.SelectedNode, "(Exception)")
            Case 11 '例外処理
                If Not (ListTree.SelectedNode Is Nothing) Then
                    hcp = ListTree.SelectedNode.Tag
                    If Not (hcp Is Nothing) Then
                        ' Unlike SetExp_Click, which flips the flag, this copies the button's
                        ' pushed state into it.
                        hcp.IsException = FnBarExc.Pushed
                        SetExc.Checked = hcp.IsException
                        AddExCase.Visible = hcp.IsException
                        AddExCase.Enabled = hcp.IsException
                        FnBarECase.Enabled = hcp.IsException
                    End If
                End If
        End Select


    End Sub

    ''' <summary>
    ''' Insert mode places the new item before the selected node as a sibling; otherwise it becomes
    ''' the selected node's child.
    ''' </summary>
    Private Sub CallingAddHCPObj(ByVal newHcpType As HCPObjClass.HCPType, ByVal n As TreeNode, ByVal nodeTxt As String)
        If InsModeChk.Checked = True Then
            InsertHCPObj(newHcpType, n, nodeTxt)
        Else
            AddHCPObj(newHcpType, n, nodeTxt)
        End If
    End Sub

    Private Sub hcpNameTxt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hcpNameTxt.TextChanged
        Dim hcp As HCPObjClass
        If Not (ListTree.SelectedNode Is Nothing) Then
            Dim sr As New StringReader(hcpNameTxt.Text)
            ' The tree shows only the first line of the box while Name keeps every line, which
            ' drawing and saving use.
            ListTree.SelectedNode.Text = sr.ReadLine
            hcp = ListTree.SelectedNode.Tag
            If Not (hcp Is Nothing) Then
                hcp.Name = hcpNameTxt.Text
            End If
            sr.Close()
        End If

    End Sub
    ''' <summary>
    ''' The same header/footer form is reused, so its settings persist and PrintDoc_PrintPage reads
    ''' them.
    ''' </summary>
    Private Sub MenuHdrFtrSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHdrFtrSetup.Click

        hdrFtrFrm.ShowDialog()

    End Sub

    Private Sub VerInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VerInfo.Click
        verInfFrm.ShowDialog()
    End Sub

    Private Sub CngToMan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CngToMan.Click
        ChangeItem(HCPObjClass.HCPType.Manage)
    End Sub

    Private Sub CngToFstRep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CngToFstRep.Click
        ChangeItem(HCPObjClass.HCPType.FirstCheckRepetition)
    End Sub

    Private Sub CngToEndRep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CngToEndRep.Click
        ChangeItem(HCPObjClass.HCPType.EndCheckRepetition)
    End Sub

    Private Sub CngToSub_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CngToSub.Click
        ChangeItem(HCPObjClass.HCPType.SubRoutine)
    End Sub

    Private Sub CngToRet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CngToRet.Click
        ChangeItem(HCPObjClass.HCPType.SubReturn)
    End Sub

    Private Sub CngToJmp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CngToJmp.Click
        ChangeItem(HCPObjClass.HCPType.Jump)
    End Sub

    ''' <summary>
    ''' Changes the selected item's type and icon. A change to return or jump is refused when the
    ''' parent already has one; otherwise the parent's flag is set, and the flag of the type being
    ''' left is cleared afterwards, so turning a jump into a return moves the parent from HasJump to
    ''' HasReturn. An untagged node just gets a new Manage object, whatever type was asked for.
    ''' </summary>
    Private Sub ChangeItem(ByVal hcptype As HCPObjClass.HCPType)
        Dim node As TreeNode
        Dim hcp, parenthcp As HCPObjClass

        If ListTree.SelectedNode Is Nothing Then
            MessageBox.Show("アイテムが選択されていません", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        node = ListTree.SelectedNode
        hcp = node.Tag
        If Not (hcp Is Nothing) Then
            With node
                Select Case hcptype
                    Case HCPObjClass.HCPType.Manage
                        .ImageIndex = 0
                        .SelectedImageIndex = 0
                    Case HCPObjClass.HCPType.FirstCheckRepetition
                        .ImageIndex = 3
                        .SelectedImageIndex = 3
                    Case HCPObjClass.HCPType.EndCheckRepetition
                        .ImageIndex = 4
                        .SelectedImageIndex = 4
                    Case HCPObjClass.HCPType.SubRoutine
                        .ImageIndex = 6
                        .SelectedImageIndex = 6
                    Case HCPObjClass.HCPType.SubReturn
                        If Not (node.Parent Is Nothing) Then
                            parenthcp = node.Parent.Tag
                            If Not (parenthcp Is Nothing) Then
                                If parenthcp.HasReturn = True Then
                                    MessageBox.Show("すでに返りは設定されています。", "変更不可", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Exit Sub
                                Else
                                    parenthcp.HasReturn = True
                                End If
                            End If
                        End If
                        .ImageIndex = 7
                        .SelectedImageIndex = 7

                    Case HCPObjClass.HCPType.Jump
                        If Not (node.Parent Is Nothing) Then
                            parenthcp = node.Parent.Tag
                            If Not (parenthcp Is Nothing) Then
                                If parenthcp.HasJump = True Then
                                    MessageBox.Show("すでに飛び越しは設定されています。", "変更不可", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Exit Sub
                                Else
                                    parenthcp.HasJump = True
                                End If
                            End If
                        End If
                        .ImageIndex = 9
                        .SelectedImageIndex = 9
                End Select
            End With
            ' A return or jump changed into another type gives up its parent's flag.
            If Not (node.Parent Is Nothing) AndAlso Not (node.Parent.Tag Is Nothing) Then
                parenthcp = node.Parent.Tag
                If hcp.Type = HCPObjClass.HCPType.SubReturn Then parenthcp.HasReturn = False
                If hcp.Type = HCPObjClass.HCPType.Jump Then parenthcp.HasJump = False
            End If
            hcp.Type = hcptype

        Else
            node.Tag = New HCPObjClass(ListTree.SelectedNode.Text, HCPObjClass.HCPType.Manage)

        End If
        ' Refreshes the menus for the node's new type.
        SetToolMenu(ListTree.SelectedNode)

    End Sub

    ''' <summary>
    ''' Redraws with the current size settings, for example after SizeUpDown has changed.
    ''' </summary>
    Private Sub ReDrawBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReDrawBtn.Click
        DrawHCPEvent()
    End Sub
#End Region

End Class
