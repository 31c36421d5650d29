Partial Class HCPEditorMainFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HCPEditorMainFrm))
        Me.ListTree = New System.Windows.Forms.TreeView
        Me.EditMenu = New System.Windows.Forms.ContextMenu
        Me.AddManage = New System.Windows.Forms.MenuItem
        Me.AddSelect = New System.Windows.Forms.MenuItem
        Me.AddCase = New System.Windows.Forms.MenuItem
        Me.AddCasePtn = New System.Windows.Forms.MenuItem
        Me.AddWhile = New System.Windows.Forms.MenuItem
        Me.AddDoWhile = New System.Windows.Forms.MenuItem
        Me.AddSub = New System.Windows.Forms.MenuItem
        Me.AddSubRet = New System.Windows.Forms.MenuItem
        Me.AddJump = New System.Windows.Forms.MenuItem
        Me.AddExCase = New System.Windows.Forms.MenuItem
        Me.AddPtnSep = New System.Windows.Forms.MenuItem
        Me.SetExc = New System.Windows.Forms.MenuItem
        Me.ChangeName = New System.Windows.Forms.MenuItem
        Me.DeleteItem = New System.Windows.Forms.MenuItem
        Me.ChangeMenuSep = New System.Windows.Forms.MenuItem
        Me.ChangeMenu = New System.Windows.Forms.MenuItem
        Me.CngToMan = New System.Windows.Forms.MenuItem
        Me.CngToFstRep = New System.Windows.Forms.MenuItem
        Me.CngToEndRep = New System.Windows.Forms.MenuItem
        Me.CngToSub = New System.Windows.Forms.MenuItem
        Me.CngToRet = New System.Windows.Forms.MenuItem
        Me.CngToJmp = New System.Windows.Forms.MenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.FileMenu = New System.Windows.Forms.MenuItem
        Me.CreatNew = New System.Windows.Forms.MenuItem
        Me.OpenHcpMenu = New System.Windows.Forms.MenuItem
        Me.SaveHcpMenu = New System.Windows.Forms.MenuItem
        Me.ReSaveHcpMenu = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.ExitMenu = New System.Windows.Forms.MenuItem
        Me.PrintMenu = New System.Windows.Forms.MenuItem
        Me.MenuPrint = New System.Windows.Forms.MenuItem
        Me.MenuPrintPrev = New System.Windows.Forms.MenuItem
        Me.MenuPageSetup = New System.Windows.Forms.MenuItem
        Me.MenuHdrFtrSetup = New System.Windows.Forms.MenuItem
        Me.DrawHCP = New System.Windows.Forms.MenuItem
        Me.SavePic = New System.Windows.Forms.MenuItem
        Me.VerInfo = New System.Windows.Forms.MenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.DrawPictBox = New System.Windows.Forms.PictureBox
        Me.SavePicDialog = New System.Windows.Forms.SaveFileDialog
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument
        Me.PrintDialog = New System.Windows.Forms.PrintDialog
        Me.PrintPrevDialog = New System.Windows.Forms.PrintPreviewDialog
        Me.StatusBar = New System.Windows.Forms.StatusBar
        Me.SaveHCPDialog = New System.Windows.Forms.SaveFileDialog
        Me.OpenHCPDialog = New System.Windows.Forms.OpenFileDialog
        Me.SizeUpDown = New System.Windows.Forms.NumericUpDown
        Me.DrawSizeLbl = New System.Windows.Forms.Label
        Me.TreePnl = New System.Windows.Forms.Panel
        Me.InsModeChk = New System.Windows.Forms.CheckBox
        Me.Splitter3 = New System.Windows.Forms.Splitter
        Me.hcpNameTxt = New System.Windows.Forms.TextBox
        Me.ItmBar = New System.Windows.Forms.ToolBar
        Me.FnBarLbl = New System.Windows.Forms.ToolBarButton
        Me.FnBarMan = New System.Windows.Forms.ToolBarButton
        Me.FnBarYN = New System.Windows.Forms.ToolBarButton
        Me.FnBarCase = New System.Windows.Forms.ToolBarButton
        Me.FnBarCPtn = New System.Windows.Forms.ToolBarButton
        Me.FnBarWhile = New System.Windows.Forms.ToolBarButton
        Me.FnBarDo = New System.Windows.Forms.ToolBarButton
        Me.FnBarSub = New System.Windows.Forms.ToolBarButton
        Me.FnBarRet = New System.Windows.Forms.ToolBarButton
        Me.FnBarJump = New System.Windows.Forms.ToolBarButton
        Me.FnBarECase = New System.Windows.Forms.ToolBarButton
        Me.FnBarExc = New System.Windows.Forms.ToolBarButton
        Me.CommentsBox = New System.Windows.Forms.TextBox
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.CommentsPrintChk = New System.Windows.Forms.CheckBox
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.PenSizeLbl = New System.Windows.Forms.Label
        Me.PenSizeUpDown = New System.Windows.Forms.NumericUpDown
        Me.FontPreviewLbl = New System.Windows.Forms.Label
        Me.ReDrawBtn = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.FontClearRdo = New System.Windows.Forms.RadioButton
        Me.FontAntiRdo = New System.Windows.Forms.RadioButton
        Me.FontNormalRdo = New System.Windows.Forms.RadioButton
        Me.FontListCmb = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.FontPreviewTxt = New System.Windows.Forms.TextBox
        Me.Splitter4 = New System.Windows.Forms.Splitter
        Me.Panel1.SuspendLayout()
        CType(Me.DrawPictBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SizeUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TreePnl.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PenSizeUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListTree
        '
        Me.ListTree.AllowDrop = True
        Me.ListTree.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListTree.ContextMenu = Me.EditMenu
        Me.ListTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListTree.HotTracking = True
        Me.ListTree.ImageIndex = 0
        Me.ListTree.ImageList = Me.ImageList1
        Me.ListTree.Indent = 19
        Me.ListTree.LabelEdit = True
        Me.ListTree.Location = New System.Drawing.Point(0, 155)
        Me.ListTree.Name = "ListTree"
        Me.ListTree.SelectedImageIndex = 0
        Me.ListTree.Size = New System.Drawing.Size(240, 356)
        Me.ListTree.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.ListTree, "ドラッグ＆ドロップで要素を移動できます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[Ctrl]キーを押しながらだと、要素前挿入ができます。")
        '
        'EditMenu
        '
        Me.EditMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.AddManage, Me.AddSelect, Me.AddCase, Me.AddCasePtn, Me.AddWhile, Me.AddDoWhile, Me.AddSub, Me.AddSubRet, Me.AddJump, Me.AddExCase, Me.AddPtnSep, Me.SetExc, Me.ChangeName, Me.DeleteItem, Me.ChangeMenuSep, Me.ChangeMenu})
        '
        'AddManage
        '
        Me.AddManage.Index = 0
        Me.AddManage.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.AddManage.Text = "処理の追加(&A)"
        '
        'AddSelect
        '
        Me.AddSelect.Index = 1
        Me.AddSelect.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.AddSelect.Text = "選択(YesNo)の追加(&S)"
        '
        'AddCase
        '
        Me.AddCase.Index = 2
        Me.AddCase.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.AddCase.Text = "多分岐(CASE)の追加(&C)"
        '
        'AddCasePtn
        '
        Me.AddCasePtn.Enabled = False
        Me.AddCasePtn.Index = 3
        Me.AddCasePtn.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.AddCasePtn.Text = "状態の追加(&C)"
        Me.AddCasePtn.Visible = False
        '
        'AddWhile
        '
        Me.AddWhile.Index = 4
        Me.AddWhile.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.AddWhile.Text = "先頭判断繰り返しの追加(&R)"
        '
        'AddDoWhile
        '
        Me.AddDoWhile.Index = 5
        Me.AddDoWhile.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.AddDoWhile.Text = "末尾判断繰り返しの追加(&W)"
        '
        'AddSub
        '
        Me.AddSub.Index = 6
        Me.AddSub.Shortcut = System.Windows.Forms.Shortcut.F9
        Me.AddSub.Text = "関数呼び出し(サブルーチン)(&U)"
        '
        'AddSubRet
        '
        Me.AddSubRet.Index = 7
        Me.AddSubRet.Shortcut = System.Windows.Forms.Shortcut.F10
        Me.AddSubRet.Text = "返り(リターン)(&N)"
        '
        'AddJump
        '
        Me.AddJump.Index = 8
        Me.AddJump.Shortcut = System.Windows.Forms.Shortcut.F11
        Me.AddJump.Text = "飛び越し(&J)"
        '
        'AddExCase
        '
        Me.AddExCase.Index = 9
        Me.AddExCase.Shortcut = System.Windows.Forms.Shortcut.F12
        Me.AddExCase.Text = "例外条件(&X)"
        '
        'AddPtnSep
        '
        Me.AddPtnSep.Index = 10
        Me.AddPtnSep.Text = "-"
        '
        'SetExc
        '
        Me.SetExc.Index = 11
        Me.SetExc.Text = "例外処理(&E)"
        '
        'ChangeName
        '
        Me.ChangeName.Index = 12
        Me.ChangeName.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.ChangeName.Text = "ラベル変更(&N)"
        '
        'DeleteItem
        '
        Me.DeleteItem.Index = 13
        Me.DeleteItem.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.DeleteItem.Text = "削除(&D)"
        '
        'ChangeMenuSep
        '
        Me.ChangeMenuSep.Index = 14
        Me.ChangeMenuSep.Text = "-"
        '
        'ChangeMenu
        '
        Me.ChangeMenu.Index = 15
        Me.ChangeMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CngToMan, Me.CngToFstRep, Me.CngToEndRep, Me.CngToSub, Me.CngToRet, Me.CngToJmp})
        Me.ChangeMenu.Text = "変更"
        '
        'CngToMan
        '
        Me.CngToMan.Index = 0
        Me.CngToMan.Text = "処理"
        '
        'CngToFstRep
        '
        Me.CngToFstRep.Index = 1
        Me.CngToFstRep.Text = "先頭判断繰り返し"
        '
        'CngToEndRep
        '
        Me.CngToEndRep.Index = 2
        Me.CngToEndRep.Text = "末尾判断繰り返し"
        '
        'CngToSub
        '
        Me.CngToSub.Index = 3
        Me.CngToSub.Text = "関数(サブルーチン)"
        '
        'CngToRet
        '
        Me.CngToRet.Index = 4
        Me.CngToRet.Text = "返り(リターン)"
        '
        'CngToJmp
        '
        Me.CngToJmp.Index = 5
        Me.CngToJmp.Text = "飛び越し"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(547, 0)
        Me.Splitter1.MinExtra = 100
        Me.Splitter1.MinSize = 100
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 527)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileMenu, Me.PrintMenu, Me.DrawHCP, Me.SavePic, Me.VerInfo})
        '
        'FileMenu
        '
        Me.FileMenu.Index = 0
        Me.FileMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CreatNew, Me.OpenHcpMenu, Me.SaveHcpMenu, Me.ReSaveHcpMenu, Me.MenuItem4, Me.ExitMenu})
        Me.FileMenu.Text = "ファイル(&F)▼"
        '
        'CreatNew
        '
        Me.CreatNew.Index = 0
        Me.CreatNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.CreatNew.Text = "新規作成(&N)"
        '
        'OpenHcpMenu
        '
        Me.OpenHcpMenu.Index = 1
        Me.OpenHcpMenu.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.OpenHcpMenu.Text = "データを開く(&O)..."
        '
        'SaveHcpMenu
        '
        Me.SaveHcpMenu.Index = 2
        Me.SaveHcpMenu.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.SaveHcpMenu.Text = "データを名前を付けて保存(&A)..."
        '
        'ReSaveHcpMenu
        '
        Me.ReSaveHcpMenu.Index = 3
        Me.ReSaveHcpMenu.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.ReSaveHcpMenu.Text = "データを上書き保存(&S)"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 4
        Me.MenuItem4.Text = "-"
        '
        'ExitMenu
        '
        Me.ExitMenu.Index = 5
        Me.ExitMenu.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.ExitMenu.Text = "終了(&X)"
        '
        'PrintMenu
        '
        Me.PrintMenu.Index = 1
        Me.PrintMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuPrint, Me.MenuPrintPrev, Me.MenuPageSetup, Me.MenuHdrFtrSetup})
        Me.PrintMenu.Text = "印刷(&P)▼"
        '
        'MenuPrint
        '
        Me.MenuPrint.Index = 0
        Me.MenuPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.MenuPrint.Text = "印刷(&P)..."
        '
        'MenuPrintPrev
        '
        Me.MenuPrintPrev.Index = 1
        Me.MenuPrintPrev.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.MenuPrintPrev.Text = "印刷プレビュー(&R)..."
        '
        'MenuPageSetup
        '
        Me.MenuPageSetup.Index = 2
        Me.MenuPageSetup.Text = "ページ設定(&S)..."
        '
        'MenuHdrFtrSetup
        '
        Me.MenuHdrFtrSetup.Index = 3
        Me.MenuHdrFtrSetup.Text = "ヘッダーとフッターの設定(&H)..."
        '
        'DrawHCP
        '
        Me.DrawHCP.Index = 2
        Me.DrawHCP.Shortcut = System.Windows.Forms.Shortcut.CtrlF5
        Me.DrawHCP.Text = "描画(&D) [Ctrl+F5]"
        '
        'SavePic
        '
        Me.SavePic.Index = 3
        Me.SavePic.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftI
        Me.SavePic.Text = "画像保存(&S)... [Ctrl+Shift+I]"
        '
        'VerInfo
        '
        Me.VerInfo.Index = 4
        Me.VerInfo.Text = "バージョン情報(&V)..."
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.DrawPictBox)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 101)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(547, 309)
        Me.Panel1.TabIndex = 2
        '
        'DrawPictBox
        '
        Me.DrawPictBox.BackColor = System.Drawing.Color.White
        Me.DrawPictBox.Location = New System.Drawing.Point(8, 8)
        Me.DrawPictBox.Name = "DrawPictBox"
        Me.DrawPictBox.Size = New System.Drawing.Size(112, 104)
        Me.DrawPictBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.DrawPictBox.TabIndex = 0
        Me.DrawPictBox.TabStop = False
        Me.ToolTip.SetToolTip(Me.DrawPictBox, "HCP描画域")
        '
        'SavePicDialog
        '
        Me.SavePicDialog.FileName = "pic1"
        Me.SavePicDialog.Filter = "ビットマップ(*.bmp)|*.bmp|PNG(*.png)|*.png|JPEG(*.jpg)|*.jpg"
        Me.SavePicDialog.RestoreDirectory = True
        Me.SavePicDialog.Title = "画像を保存する"
        '
        'PrintDoc
        '
        Me.PrintDoc.DocumentName = "HCP Editor Document"
        '
        'PrintDialog
        '
        Me.PrintDialog.AllowSomePages = True
        Me.PrintDialog.Document = Me.PrintDoc
        '
        'PrintPrevDialog
        '
        Me.PrintPrevDialog.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPrevDialog.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPrevDialog.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPrevDialog.Document = Me.PrintDoc
        Me.PrintPrevDialog.Enabled = True
        Me.PrintPrevDialog.Icon = CType(resources.GetObject("PrintPrevDialog.Icon"), System.Drawing.Icon)
        Me.PrintPrevDialog.Name = "PrintPrevDialog"
        Me.PrintPrevDialog.Visible = False
        '
        'StatusBar
        '
        Me.StatusBar.Location = New System.Drawing.Point(0, 527)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(792, 24)
        Me.StatusBar.TabIndex = 3
        Me.StatusBar.Text = "Path:"
        '
        'SaveHCPDialog
        '
        Me.SaveHCPDialog.DefaultExt = "csvh"
        Me.SaveHCPDialog.FileName = "hcpdata"
        Me.SaveHCPDialog.Filter = "HCPデータファイル(*.csvh)|*.csvh"
        Me.SaveHCPDialog.Title = "HCPデータを保存"
        '
        'OpenHCPDialog
        '
        Me.OpenHCPDialog.DefaultExt = "csvh"
        Me.OpenHCPDialog.FileName = "hcpdata"
        Me.OpenHCPDialog.Filter = "HCPデータファイル(*.csvh)|*.csvh"
        Me.OpenHCPDialog.Title = "HCPデータを開く"
        '
        'SizeUpDown
        '
        Me.SizeUpDown.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SizeUpDown.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SizeUpDown.Location = New System.Drawing.Point(72, 83)
        Me.SizeUpDown.Maximum = New Decimal(New Integer() {48, 0, 0, 0})
        Me.SizeUpDown.Minimum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.SizeUpDown.Name = "SizeUpDown"
        Me.SizeUpDown.Size = New System.Drawing.Size(40, 19)
        Me.SizeUpDown.TabIndex = 4
        Me.SizeUpDown.TabStop = False
        Me.SizeUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SizeUpDown.Value = New Decimal(New Integer() {18, 0, 0, 0})
        '
        'DrawSizeLbl
        '
        Me.DrawSizeLbl.Location = New System.Drawing.Point(8, 84)
        Me.DrawSizeLbl.Name = "DrawSizeLbl"
        Me.DrawSizeLbl.Size = New System.Drawing.Size(64, 16)
        Me.DrawSizeLbl.TabIndex = 1
        Me.DrawSizeLbl.Text = "描画サイズ"
        Me.DrawSizeLbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TreePnl
        '
        Me.TreePnl.Controls.Add(Me.ListTree)
        Me.TreePnl.Controls.Add(Me.InsModeChk)
        Me.TreePnl.Controls.Add(Me.Splitter3)
        Me.TreePnl.Controls.Add(Me.hcpNameTxt)
        Me.TreePnl.Controls.Add(Me.ItmBar)
        Me.TreePnl.Dock = System.Windows.Forms.DockStyle.Right
        Me.TreePnl.Location = New System.Drawing.Point(552, 0)
        Me.TreePnl.Name = "TreePnl"
        Me.TreePnl.Size = New System.Drawing.Size(240, 527)
        Me.TreePnl.TabIndex = 1
        '
        'InsModeChk
        '
        Me.InsModeChk.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.InsModeChk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.InsModeChk.Location = New System.Drawing.Point(0, 511)
        Me.InsModeChk.Name = "InsModeChk"
        Me.InsModeChk.Size = New System.Drawing.Size(240, 16)
        Me.InsModeChk.TabIndex = 4
        Me.InsModeChk.Text = "挿入モード"
        '
        'Splitter3
        '
        Me.Splitter3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter3.Location = New System.Drawing.Point(0, 150)
        Me.Splitter3.MinExtra = 30
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(240, 5)
        Me.Splitter3.TabIndex = 3
        Me.Splitter3.TabStop = False
        '
        'hcpNameTxt
        '
        Me.hcpNameTxt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.hcpNameTxt.Dock = System.Windows.Forms.DockStyle.Top
        Me.hcpNameTxt.Location = New System.Drawing.Point(0, 94)
        Me.hcpNameTxt.Multiline = True
        Me.hcpNameTxt.Name = "hcpNameTxt"
        Me.hcpNameTxt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.hcpNameTxt.Size = New System.Drawing.Size(240, 56)
        Me.hcpNameTxt.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.hcpNameTxt, "要素のテキストが入力できます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ここで複数行入力が可能です。")
        Me.hcpNameTxt.WordWrap = False
        '
        'ItmBar
        '
        Me.ItmBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ItmBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.FnBarLbl, Me.FnBarMan, Me.FnBarYN, Me.FnBarCase, Me.FnBarCPtn, Me.FnBarWhile, Me.FnBarDo, Me.FnBarSub, Me.FnBarRet, Me.FnBarJump, Me.FnBarECase, Me.FnBarExc})
        Me.ItmBar.DropDownArrows = True
        Me.ItmBar.ImageList = Me.ImageList1
        Me.ItmBar.Location = New System.Drawing.Point(0, 0)
        Me.ItmBar.Name = "ItmBar"
        Me.ItmBar.ShowToolTips = True
        Me.ItmBar.Size = New System.Drawing.Size(240, 94)
        Me.ItmBar.TabIndex = 1
        Me.ItmBar.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'FnBarLbl
        '
        Me.FnBarLbl.Name = "FnBarLbl"
        Me.FnBarLbl.Text = "編集[F2]"
        '
        'FnBarMan
        '
        Me.FnBarMan.ImageIndex = 0
        Me.FnBarMan.Name = "FnBarMan"
        Me.FnBarMan.Text = "処理[F3]"
        '
        'FnBarYN
        '
        Me.FnBarYN.ImageIndex = 1
        Me.FnBarYN.Name = "FnBarYN"
        Me.FnBarYN.Text = "二分[F4]"
        '
        'FnBarCase
        '
        Me.FnBarCase.ImageIndex = 1
        Me.FnBarCase.Name = "FnBarCase"
        Me.FnBarCase.Text = "多分[F5]"
        '
        'FnBarCPtn
        '
        Me.FnBarCPtn.ImageIndex = 2
        Me.FnBarCPtn.Name = "FnBarCPtn"
        Me.FnBarCPtn.Text = "状態[F6]"
        '
        'FnBarWhile
        '
        Me.FnBarWhile.ImageIndex = 3
        Me.FnBarWhile.Name = "FnBarWhile"
        Me.FnBarWhile.Text = "先判[F7]"
        '
        'FnBarDo
        '
        Me.FnBarDo.ImageIndex = 4
        Me.FnBarDo.Name = "FnBarDo"
        Me.FnBarDo.Text = "後判[F8]"
        '
        'FnBarSub
        '
        Me.FnBarSub.ImageIndex = 6
        Me.FnBarSub.Name = "FnBarSub"
        Me.FnBarSub.Text = "関数[F9]"
        '
        'FnBarRet
        '
        Me.FnBarRet.ImageIndex = 7
        Me.FnBarRet.Name = "FnBarRet"
        Me.FnBarRet.Text = "返り[F10]"
        '
        'FnBarJump
        '
        Me.FnBarJump.ImageIndex = 9
        Me.FnBarJump.Name = "FnBarJump"
        Me.FnBarJump.Text = "飛越[F11]"
        '
        'FnBarECase
        '
        Me.FnBarECase.ImageIndex = 8
        Me.FnBarECase.Name = "FnBarECase"
        Me.FnBarECase.Text = "例条[F12]"
        '
        'FnBarExc
        '
        Me.FnBarExc.Name = "FnBarExc"
        Me.FnBarExc.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.FnBarExc.Text = "例外"
        '
        'CommentsBox
        '
        Me.CommentsBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CommentsBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CommentsBox.Location = New System.Drawing.Point(0, 0)
        Me.CommentsBox.Multiline = True
        Me.CommentsBox.Name = "CommentsBox"
        Me.CommentsBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CommentsBox.Size = New System.Drawing.Size(547, 80)
        Me.CommentsBox.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.CommentsBox, "コメントが入力できます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "印刷時は、最初に表示されます。")
        '
        'Splitter2
        '
        Me.Splitter2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(0, 96)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(547, 5)
        Me.Splitter2.TabIndex = 8
        Me.Splitter2.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CommentsBox)
        Me.Panel2.Controls.Add(Me.CommentsPrintChk)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(547, 96)
        Me.Panel2.TabIndex = 9
        '
        'CommentsPrintChk
        '
        Me.CommentsPrintChk.Checked = True
        Me.CommentsPrintChk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CommentsPrintChk.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CommentsPrintChk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CommentsPrintChk.Location = New System.Drawing.Point(0, 80)
        Me.CommentsPrintChk.Name = "CommentsPrintChk"
        Me.CommentsPrintChk.Size = New System.Drawing.Size(547, 16)
        Me.CommentsPrintChk.TabIndex = 8
        Me.CommentsPrintChk.Text = "コメントの印刷"
        '
        'ToolTip
        '
        Me.ToolTip.AutoPopDelay = 5000
        Me.ToolTip.InitialDelay = 500
        Me.ToolTip.ReshowDelay = 100
        '
        'Panel3
        '
        Me.Panel3.AutoScroll = True
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.PenSizeLbl)
        Me.Panel3.Controls.Add(Me.PenSizeUpDown)
        Me.Panel3.Controls.Add(Me.FontPreviewLbl)
        Me.Panel3.Controls.Add(Me.ReDrawBtn)
        Me.Panel3.Controls.Add(Me.GroupBox1)
        Me.Panel3.Controls.Add(Me.FontListCmb)
        Me.Panel3.Controls.Add(Me.SizeUpDown)
        Me.Panel3.Controls.Add(Me.DrawSizeLbl)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.FontPreviewTxt)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 415)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(547, 112)
        Me.Panel3.TabIndex = 10
        '
        'PenSizeLbl
        '
        Me.PenSizeLbl.Location = New System.Drawing.Point(120, 84)
        Me.PenSizeLbl.Name = "PenSizeLbl"
        Me.PenSizeLbl.Size = New System.Drawing.Size(48, 16)
        Me.PenSizeLbl.TabIndex = 11
        Me.PenSizeLbl.Text = "線幅"
        Me.PenSizeLbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PenSizeUpDown
        '
        Me.PenSizeUpDown.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PenSizeUpDown.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PenSizeUpDown.Location = New System.Drawing.Point(168, 83)
        Me.PenSizeUpDown.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.PenSizeUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PenSizeUpDown.Name = "PenSizeUpDown"
        Me.PenSizeUpDown.Size = New System.Drawing.Size(40, 19)
        Me.PenSizeUpDown.TabIndex = 10
        Me.PenSizeUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PenSizeUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'FontPreviewLbl
        '
        Me.FontPreviewLbl.AutoSize = True
        Me.FontPreviewLbl.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FontPreviewLbl.Location = New System.Drawing.Point(232, 8)
        Me.FontPreviewLbl.Name = "FontPreviewLbl"
        Me.FontPreviewLbl.Size = New System.Drawing.Size(82, 12)
        Me.FontPreviewLbl.TabIndex = 8
        Me.FontPreviewLbl.Text = "フォントプレビュー"
        '
        'ReDrawBtn
        '
        Me.ReDrawBtn.Location = New System.Drawing.Point(232, 72)
        Me.ReDrawBtn.Name = "ReDrawBtn"
        Me.ReDrawBtn.Size = New System.Drawing.Size(88, 32)
        Me.ReDrawBtn.TabIndex = 7
        Me.ReDrawBtn.Text = "再描画"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.FontClearRdo)
        Me.GroupBox1.Controls.Add(Me.FontAntiRdo)
        Me.GroupBox1.Controls.Add(Me.FontNormalRdo)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 40)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "フォントスムージング"
        '
        'FontClearRdo
        '
        Me.FontClearRdo.Checked = True
        Me.FontClearRdo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FontClearRdo.Location = New System.Drawing.Point(136, 16)
        Me.FontClearRdo.Name = "FontClearRdo"
        Me.FontClearRdo.Size = New System.Drawing.Size(64, 16)
        Me.FontClearRdo.TabIndex = 2
        Me.FontClearRdo.TabStop = True
        Me.FontClearRdo.Text = "高品質"
        '
        'FontAntiRdo
        '
        Me.FontAntiRdo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FontAntiRdo.Location = New System.Drawing.Point(72, 16)
        Me.FontAntiRdo.Name = "FontAntiRdo"
        Me.FontAntiRdo.Size = New System.Drawing.Size(64, 16)
        Me.FontAntiRdo.TabIndex = 1
        Me.FontAntiRdo.Text = "普通"
        '
        'FontNormalRdo
        '
        Me.FontNormalRdo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FontNormalRdo.Location = New System.Drawing.Point(8, 16)
        Me.FontNormalRdo.Name = "FontNormalRdo"
        Me.FontNormalRdo.Size = New System.Drawing.Size(64, 16)
        Me.FontNormalRdo.TabIndex = 0
        Me.FontNormalRdo.Text = "なし"
        '
        'FontListCmb
        '
        Me.FontListCmb.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.FontListCmb.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FontListCmb.ItemHeight = 16
        Me.FontListCmb.Location = New System.Drawing.Point(56, 8)
        Me.FontListCmb.MaxDropDownItems = 10
        Me.FontListCmb.Name = "FontListCmb"
        Me.FontListCmb.Size = New System.Drawing.Size(168, 24)
        Me.FontListCmb.Sorted = True
        Me.FontListCmb.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 24)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "フォント"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FontPreviewTxt
        '
        Me.FontPreviewTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FontPreviewTxt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FontPreviewTxt.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FontPreviewTxt.Location = New System.Drawing.Point(232, 32)
        Me.FontPreviewTxt.Name = "FontPreviewTxt"
        Me.FontPreviewTxt.Size = New System.Drawing.Size(304, 31)
        Me.FontPreviewTxt.TabIndex = 9
        Me.FontPreviewTxt.Text = "Aaあぁアァ亜宇"
        '
        'Splitter4
        '
        Me.Splitter4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter4.Location = New System.Drawing.Point(0, 410)
        Me.Splitter4.MinSize = 0
        Me.Splitter4.Name = "Splitter4"
        Me.Splitter4.Size = New System.Drawing.Size(547, 5)
        Me.Splitter4.TabIndex = 11
        Me.Splitter4.TabStop = False
        '
        'HCPEditorMainFrm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(792, 551)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Splitter4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TreePnl)
        Me.Controls.Add(Me.StatusBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(320, 240)
        Me.Name = "HCPEditorMainFrm"
        Me.Text = "HCP Editor"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DrawPictBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SizeUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TreePnl.ResumeLayout(False)
        Me.TreePnl.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PenSizeUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents AddManage As System.Windows.Forms.MenuItem
    Friend WithEvents AddSelect As System.Windows.Forms.MenuItem
    Friend WithEvents AddCase As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents DeleteItem As System.Windows.Forms.MenuItem
    Friend WithEvents ListTree As System.Windows.Forms.TreeView
    Friend WithEvents AddWhile As System.Windows.Forms.MenuItem
    Friend WithEvents AddDoWhile As System.Windows.Forms.MenuItem
    Friend WithEvents DrawHCP As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DrawPictBox As System.Windows.Forms.PictureBox
    Friend WithEvents EditMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents AddCasePtn As System.Windows.Forms.MenuItem
    Friend WithEvents AddPtnSep As System.Windows.Forms.MenuItem
    Friend WithEvents ExitMenu As System.Windows.Forms.MenuItem
    Friend WithEvents SavePicDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents MenuPrint As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPrintPrev As System.Windows.Forms.MenuItem
    Friend WithEvents PrintPrevDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents AddSub As System.Windows.Forms.MenuItem
    Friend WithEvents ChangeName As System.Windows.Forms.MenuItem
    Friend WithEvents SaveHCPDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenHCPDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents OpenHcpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents SaveHcpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents FileMenu As System.Windows.Forms.MenuItem
    Friend WithEvents SavePic As System.Windows.Forms.MenuItem
    Friend WithEvents PrintMenu As System.Windows.Forms.MenuItem
    Friend WithEvents SizeUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents CreatNew As System.Windows.Forms.MenuItem
    Friend WithEvents AddSubRet As System.Windows.Forms.MenuItem
    Friend WithEvents DrawSizeLbl As System.Windows.Forms.Label
    Friend WithEvents FnBarMan As System.Windows.Forms.ToolBarButton
    Friend WithEvents FnBarYN As System.Windows.Forms.ToolBarButton
    Friend WithEvents FnBarCPtn As System.Windows.Forms.ToolBarButton
    Friend WithEvents FnBarWhile As System.Windows.Forms.ToolBarButton
    Friend WithEvents FnBarDo As System.Windows.Forms.ToolBarButton
    Friend WithEvents FnBarSub As System.Windows.Forms.ToolBarButton
    Friend WithEvents FnBarRet As System.Windows.Forms.ToolBarButton
    Friend WithEvents FnBarCase As System.Windows.Forms.ToolBarButton
    Friend WithEvents FnBarLbl As System.Windows.Forms.ToolBarButton
    Friend WithEvents TreePnl As System.Windows.Forms.Panel
    Friend WithEvents ItmBar As System.Windows.Forms.ToolBar
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents CommentsBox As System.Windows.Forms.TextBox
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents hcpNameTxt As System.Windows.Forms.TextBox
    Friend WithEvents MenuPageSetup As System.Windows.Forms.MenuItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CommentsPrintChk As System.Windows.Forms.CheckBox
    Friend WithEvents FnBarJump As System.Windows.Forms.ToolBarButton
    Friend WithEvents FnBarExc As System.Windows.Forms.ToolBarButton
    Friend WithEvents AddJump As System.Windows.Forms.MenuItem
    Friend WithEvents FnBarECase As System.Windows.Forms.ToolBarButton
    Friend WithEvents AddExCase As System.Windows.Forms.MenuItem
    Friend WithEvents SetExc As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents MenuHdrFtrSetup As System.Windows.Forms.MenuItem
    Friend WithEvents VerInfo As System.Windows.Forms.MenuItem
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Splitter4 As System.Windows.Forms.Splitter
    Friend WithEvents FontListCmb As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents InsModeChk As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FontNormalRdo As System.Windows.Forms.RadioButton
    Friend WithEvents FontAntiRdo As System.Windows.Forms.RadioButton
    Friend WithEvents FontClearRdo As System.Windows.Forms.RadioButton
    Friend WithEvents ReSaveHcpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents ChangeMenu As System.Windows.Forms.MenuItem
    Friend WithEvents CngToMan As System.Windows.Forms.MenuItem
    Friend WithEvents CngToFstRep As System.Windows.Forms.MenuItem
    Friend WithEvents CngToEndRep As System.Windows.Forms.MenuItem
    Friend WithEvents CngToSub As System.Windows.Forms.MenuItem
    Friend WithEvents CngToRet As System.Windows.Forms.MenuItem
    Friend WithEvents CngToJmp As System.Windows.Forms.MenuItem
    Friend WithEvents ChangeMenuSep As System.Windows.Forms.MenuItem
    Friend WithEvents FontPreviewLbl As System.Windows.Forms.Label
    Friend WithEvents FontPreviewTxt As System.Windows.Forms.TextBox
    Friend WithEvents PenSizeLbl As System.Windows.Forms.Label
    Friend WithEvents PenSizeUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents ReDrawBtn As System.Windows.Forms.Button
End Class
