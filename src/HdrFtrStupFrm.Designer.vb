<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HdrFtrStupFrm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PrintHdrChk As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents HdrTxt As System.Windows.Forms.TextBox
    Friend WithEvents PrintFtrChk As System.Windows.Forms.CheckBox
    Friend WithEvents FtrAlignRightRdo As System.Windows.Forms.RadioButton
    Friend WithEvents FtrTxt As System.Windows.Forms.TextBox
    Friend WithEvents OKBtn As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents HdrSetGrp As System.Windows.Forms.GroupBox
    Friend WithEvents FtrAlignCenterRdo As System.Windows.Forms.RadioButton
    Friend WithEvents FtrSetGrp As System.Windows.Forms.GroupBox

    Friend WithEvents HdrPrvLbl As System.Windows.Forms.Label
    Friend WithEvents FtrPrvLbl As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents HdrFtrSavBtn As System.Windows.Forms.Button
    Friend WithEvents HdrAlignLeftRdo As System.Windows.Forms.RadioButton
    Friend WithEvents HdrAlignCenterRdo As System.Windows.Forms.RadioButton
    Friend WithEvents HdrAlignRightRdo As System.Windows.Forms.RadioButton
    Friend WithEvents FtrAlignLeftRdo As System.Windows.Forms.RadioButton

    'メモ : 以下のプロシージャは、Windows フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.HdrTxt = New System.Windows.Forms.TextBox
        Me.FtrTxt = New System.Windows.Forms.TextBox
        Me.HdrSetGrp = New System.Windows.Forms.GroupBox
        Me.HdrPrvLbl = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.HdrAlignLeftRdo = New System.Windows.Forms.RadioButton
        Me.HdrAlignCenterRdo = New System.Windows.Forms.RadioButton
        Me.HdrAlignRightRdo = New System.Windows.Forms.RadioButton
        Me.FtrSetGrp = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.FtrAlignLeftRdo = New System.Windows.Forms.RadioButton
        Me.FtrAlignCenterRdo = New System.Windows.Forms.RadioButton
        Me.FtrAlignRightRdo = New System.Windows.Forms.RadioButton
        Me.FtrPrvLbl = New System.Windows.Forms.Label
        Me.PrintHdrChk = New System.Windows.Forms.CheckBox
        Me.PrintFtrChk = New System.Windows.Forms.CheckBox
        Me.OKBtn = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.HdrFtrSavBtn = New System.Windows.Forms.Button
        Me.HdrSetGrp.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.FtrSetGrp.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'HdrTxt
        '
        Me.HdrTxt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HdrTxt.Location = New System.Drawing.Point(8, 16)
        Me.HdrTxt.MaxLength = 200
        Me.HdrTxt.Name = "HdrTxt"
        Me.HdrTxt.Size = New System.Drawing.Size(280, 19)
        Me.HdrTxt.TabIndex = 0
        Me.HdrTxt.Text = "%d %f"
        '
        'FtrTxt
        '
        Me.FtrTxt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FtrTxt.Location = New System.Drawing.Point(8, 16)
        Me.FtrTxt.MaxLength = 200
        Me.FtrTxt.Name = "FtrTxt"
        Me.FtrTxt.Size = New System.Drawing.Size(280, 19)
        Me.FtrTxt.TabIndex = 0
        Me.FtrTxt.Text = "%pページ"
        '
        'HdrSetGrp
        '
        Me.HdrSetGrp.Controls.AddRange(New System.Windows.Forms.Control() {Me.HdrTxt, Me.HdrPrvLbl, Me.GroupBox1})
        Me.HdrSetGrp.Enabled = False
        Me.HdrSetGrp.Location = New System.Drawing.Point(8, 32)
        Me.HdrSetGrp.Name = "HdrSetGrp"
        Me.HdrSetGrp.Size = New System.Drawing.Size(296, 120)
        Me.HdrSetGrp.TabIndex = 1
        Me.HdrSetGrp.TabStop = False
        Me.HdrSetGrp.Text = "ヘッダーの設定"
        '
        'HdrPrvLbl
        '
        Me.HdrPrvLbl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HdrPrvLbl.Location = New System.Drawing.Point(8, 40)
        Me.HdrPrvLbl.Name = "HdrPrvLbl"
        Me.HdrPrvLbl.Size = New System.Drawing.Size(280, 16)
        Me.HdrPrvLbl.TabIndex = 6
        Me.HdrPrvLbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.HdrPrvLbl.UseMnemonic = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.HdrAlignLeftRdo, Me.HdrAlignCenterRdo, Me.HdrAlignRightRdo})
        Me.GroupBox1.Location = New System.Drawing.Point(8, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(176, 48)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "配置"
        '
        'HdrAlignLeftRdo
        '
        Me.HdrAlignLeftRdo.Checked = True
        Me.HdrAlignLeftRdo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HdrAlignLeftRdo.Location = New System.Drawing.Point(8, 16)
        Me.HdrAlignLeftRdo.Name = "HdrAlignLeftRdo"
        Me.HdrAlignLeftRdo.Size = New System.Drawing.Size(48, 24)
        Me.HdrAlignLeftRdo.TabIndex = 7
        Me.HdrAlignLeftRdo.TabStop = True
        Me.HdrAlignLeftRdo.Text = "左"
        '
        'HdrAlignCenterRdo
        '
        Me.HdrAlignCenterRdo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HdrAlignCenterRdo.Location = New System.Drawing.Point(64, 16)
        Me.HdrAlignCenterRdo.Name = "HdrAlignCenterRdo"
        Me.HdrAlignCenterRdo.Size = New System.Drawing.Size(48, 24)
        Me.HdrAlignCenterRdo.TabIndex = 8
        Me.HdrAlignCenterRdo.Text = "中央"
        '
        'HdrAlignRightRdo
        '
        Me.HdrAlignRightRdo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HdrAlignRightRdo.Location = New System.Drawing.Point(120, 16)
        Me.HdrAlignRightRdo.Name = "HdrAlignRightRdo"
        Me.HdrAlignRightRdo.Size = New System.Drawing.Size(48, 24)
        Me.HdrAlignRightRdo.TabIndex = 9
        Me.HdrAlignRightRdo.Text = "右"
        '
        'FtrSetGrp
        '
        Me.FtrSetGrp.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox2, Me.FtrTxt, Me.FtrPrvLbl})
        Me.FtrSetGrp.Enabled = False
        Me.FtrSetGrp.Location = New System.Drawing.Point(8, 184)
        Me.FtrSetGrp.Name = "FtrSetGrp"
        Me.FtrSetGrp.Size = New System.Drawing.Size(296, 120)
        Me.FtrSetGrp.TabIndex = 3
        Me.FtrSetGrp.TabStop = False
        Me.FtrSetGrp.Text = "フッターの設定"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.FtrAlignLeftRdo, Me.FtrAlignCenterRdo, Me.FtrAlignRightRdo})
        Me.GroupBox2.Location = New System.Drawing.Point(8, 64)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(176, 48)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "配置"
        '
        'FtrAlignLeftRdo
        '
        Me.FtrAlignLeftRdo.Checked = True
        Me.FtrAlignLeftRdo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FtrAlignLeftRdo.Location = New System.Drawing.Point(8, 16)
        Me.FtrAlignLeftRdo.Name = "FtrAlignLeftRdo"
        Me.FtrAlignLeftRdo.Size = New System.Drawing.Size(48, 24)
        Me.FtrAlignLeftRdo.TabIndex = 7
        Me.FtrAlignLeftRdo.TabStop = True
        Me.FtrAlignLeftRdo.Text = "左"
        '
        'FtrAlignCenterRdo
        '
        Me.FtrAlignCenterRdo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FtrAlignCenterRdo.Location = New System.Drawing.Point(64, 16)
        Me.FtrAlignCenterRdo.Name = "FtrAlignCenterRdo"
        Me.FtrAlignCenterRdo.Size = New System.Drawing.Size(48, 24)
        Me.FtrAlignCenterRdo.TabIndex = 8
        Me.FtrAlignCenterRdo.Text = "中央"
        '
        'FtrAlignRightRdo
        '
        Me.FtrAlignRightRdo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FtrAlignRightRdo.Location = New System.Drawing.Point(120, 16)
        Me.FtrAlignRightRdo.Name = "FtrAlignRightRdo"
        Me.FtrAlignRightRdo.Size = New System.Drawing.Size(48, 24)
        Me.FtrAlignRightRdo.TabIndex = 9
        Me.FtrAlignRightRdo.Text = "右"
        '
        'FtrPrvLbl
        '
        Me.FtrPrvLbl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FtrPrvLbl.Location = New System.Drawing.Point(8, 40)
        Me.FtrPrvLbl.Name = "FtrPrvLbl"
        Me.FtrPrvLbl.Size = New System.Drawing.Size(280, 16)
        Me.FtrPrvLbl.TabIndex = 7
        Me.FtrPrvLbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FtrPrvLbl.UseMnemonic = False
        '
        'PrintHdrChk
        '
        Me.PrintHdrChk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PrintHdrChk.Location = New System.Drawing.Point(8, 8)
        Me.PrintHdrChk.Name = "PrintHdrChk"
        Me.PrintHdrChk.TabIndex = 0
        Me.PrintHdrChk.Text = "ヘッダーの印刷"
        '
        'PrintFtrChk
        '
        Me.PrintFtrChk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PrintFtrChk.Location = New System.Drawing.Point(8, 160)
        Me.PrintFtrChk.Name = "PrintFtrChk"
        Me.PrintFtrChk.TabIndex = 2
        Me.PrintFtrChk.Text = "フッターの印刷"
        '
        'OKBtn
        '
        Me.OKBtn.Location = New System.Drawing.Point(216, 368)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(88, 24)
        Me.OKBtn.TabIndex = 4
        Me.OKBtn.Text = "OK"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(8, 312)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(200, 80)
        Me.TextBox1.TabIndex = 6
        Me.TextBox1.Text = "%d = 日付" & vbCrLf & "%t = 時間" & vbCrLf & "%p = ﾍﾟｰｼﾞ番号" & vbCrLf & "%f = ﾌｧｲﾙ名(ﾌﾙﾊﾟｽ)" & vbCrLf & "%F = ﾌｧｲﾙ名のみ" & vbCrLf & "%% = %"
        '
        'HdrFtrSavBtn
        '
        Me.HdrFtrSavBtn.Location = New System.Drawing.Point(216, 328)
        Me.HdrFtrSavBtn.Name = "HdrFtrSavBtn"
        Me.HdrFtrSavBtn.Size = New System.Drawing.Size(88, 24)
        Me.HdrFtrSavBtn.TabIndex = 7
        Me.HdrFtrSavBtn.Text = "保存"
        '
        'HdrFtrStupFrm
        '
        Me.AcceptButton = Me.OKBtn
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(314, 399)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.HdrFtrSavBtn, Me.TextBox1, Me.OKBtn, Me.PrintFtrChk, Me.PrintHdrChk, Me.FtrSetGrp, Me.HdrSetGrp})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HdrFtrStupFrm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ヘッダーとフッターの設定"
        Me.HdrSetGrp.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.FtrSetGrp.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
