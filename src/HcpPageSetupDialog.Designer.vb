Partial Class HcpPageSetupDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LeftMarginNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TopMarginNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents RightMarginNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents BottomMarginNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PaperSizeCmb As System.Windows.Forms.ComboBox
    Friend WithEvents PaperSourceCmb As System.Windows.Forms.ComboBox
    Friend WithEvents PaperViewPic As System.Windows.Forms.PictureBox
    Friend WithEvents YokoPaperRdo As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TatePaperRdo As System.Windows.Forms.RadioButton
    Friend WithEvents PrinterSettingBtn As System.Windows.Forms.Button
    Friend WithEvents PrinterListCmb As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PrintZoomUpDown As System.Windows.Forms.NumericUpDown

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PaperViewPic = New System.Windows.Forms.PictureBox
        Me.PaperSizeCmb = New System.Windows.Forms.ComboBox
        Me.PaperSourceCmb = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.YokoPaperRdo = New System.Windows.Forms.RadioButton
        Me.TatePaperRdo = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.LeftMarginNum = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TopMarginNum = New System.Windows.Forms.NumericUpDown
        Me.RightMarginNum = New System.Windows.Forms.NumericUpDown
        Me.BottomMarginNum = New System.Windows.Forms.NumericUpDown
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.PrinterSettingBtn = New System.Windows.Forms.Button
        Me.PrinterListCmb = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.PrintZoomUpDown = New System.Windows.Forms.NumericUpDown
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.LeftMarginNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopMarginNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightMarginNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomMarginNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrintZoomUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PaperViewPic
        '
        Me.PaperViewPic.Location = New System.Drawing.Point(8, 8)
        Me.PaperViewPic.Name = "PaperViewPic"
        Me.PaperViewPic.Size = New System.Drawing.Size(368, 136)
        Me.PaperViewPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PaperViewPic.TabIndex = 0
        Me.PaperViewPic.TabStop = False
        '
        'PaperSizeCmb
        '
        Me.PaperSizeCmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PaperSizeCmb.Location = New System.Drawing.Point(104, 22)
        Me.PaperSizeCmb.Name = "PaperSizeCmb"
        Me.PaperSizeCmb.Size = New System.Drawing.Size(256, 20)
        Me.PaperSizeCmb.TabIndex = 1
        '
        'PaperSourceCmb
        '
        Me.PaperSourceCmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PaperSourceCmb.Location = New System.Drawing.Point(104, 54)
        Me.PaperSourceCmb.Name = "PaperSourceCmb"
        Me.PaperSourceCmb.Size = New System.Drawing.Size(256, 20)
        Me.PaperSourceCmb.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label2, Me.PaperSizeCmb, Me.PaperSourceCmb, Me.Label1})
        Me.GroupBox1.Location = New System.Drawing.Point(8, 200)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(368, 88)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "用紙"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "給紙方法(&S):"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "種類とサイズ(&Z):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.YokoPaperRdo, Me.TatePaperRdo})
        Me.GroupBox2.Location = New System.Drawing.Point(8, 304)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(80, 88)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "印刷方向"
        '
        'YokoPaperRdo
        '
        Me.YokoPaperRdo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.YokoPaperRdo.Location = New System.Drawing.Point(8, 56)
        Me.YokoPaperRdo.Name = "YokoPaperRdo"
        Me.YokoPaperRdo.Size = New System.Drawing.Size(64, 24)
        Me.YokoPaperRdo.TabIndex = 1
        Me.YokoPaperRdo.Text = "横(&A)"
        '
        'TatePaperRdo
        '
        Me.TatePaperRdo.Checked = True
        Me.TatePaperRdo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TatePaperRdo.Location = New System.Drawing.Point(8, 24)
        Me.TatePaperRdo.Name = "TatePaperRdo"
        Me.TatePaperRdo.Size = New System.Drawing.Size(64, 24)
        Me.TatePaperRdo.TabIndex = 0
        Me.TatePaperRdo.TabStop = True
        Me.TatePaperRdo.Text = "縦(&O)"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.LeftMarginNum, Me.Label6, Me.Label5, Me.Label4, Me.Label3, Me.TopMarginNum, Me.RightMarginNum, Me.BottomMarginNum})
        Me.GroupBox3.Location = New System.Drawing.Point(104, 304)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(272, 88)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "余白(mm)"
        '
        'LeftMarginNum
        '
        Me.LeftMarginNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LeftMarginNum.DecimalPlaces = 1
        Me.LeftMarginNum.Location = New System.Drawing.Point(56, 26)
        Me.LeftMarginNum.Name = "LeftMarginNum"
        Me.LeftMarginNum.Size = New System.Drawing.Size(72, 19)
        Me.LeftMarginNum.TabIndex = 1
        Me.LeftMarginNum.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(144, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 23)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "下(&B):"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(144, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 23)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "右(&R):"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 23)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "上(&T):"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 23)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "左(&L):"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TopMarginNum
        '
        Me.TopMarginNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TopMarginNum.DecimalPlaces = 1
        Me.TopMarginNum.Location = New System.Drawing.Point(56, 58)
        Me.TopMarginNum.Name = "TopMarginNum"
        Me.TopMarginNum.Size = New System.Drawing.Size(72, 19)
        Me.TopMarginNum.TabIndex = 5
        Me.TopMarginNum.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'RightMarginNum
        '
        Me.RightMarginNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RightMarginNum.DecimalPlaces = 1
        Me.RightMarginNum.Location = New System.Drawing.Point(192, 26)
        Me.RightMarginNum.Name = "RightMarginNum"
        Me.RightMarginNum.Size = New System.Drawing.Size(72, 19)
        Me.RightMarginNum.TabIndex = 3
        Me.RightMarginNum.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'BottomMarginNum
        '
        Me.BottomMarginNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BottomMarginNum.DecimalPlaces = 1
        Me.BottomMarginNum.Location = New System.Drawing.Point(192, 58)
        Me.BottomMarginNum.Name = "BottomMarginNum"
        Me.BottomMarginNum.Size = New System.Drawing.Size(72, 19)
        Me.BottomMarginNum.TabIndex = 7
        Me.BottomMarginNum.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(72, 440)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "OK"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(168, 440)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "キャンセル"
        '
        'PrinterSettingBtn
        '
        Me.PrinterSettingBtn.Enabled = False
        Me.PrinterSettingBtn.Location = New System.Drawing.Point(264, 440)
        Me.PrinterSettingBtn.Name = "PrinterSettingBtn"
        Me.PrinterSettingBtn.Size = New System.Drawing.Size(112, 23)
        Me.PrinterSettingBtn.TabIndex = 5
        Me.PrinterSettingBtn.Text = "プリンタの設定(&P)..."
        Me.PrinterSettingBtn.Visible = False
        '
        'PrinterListCmb
        '
        Me.PrinterListCmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PrinterListCmb.Location = New System.Drawing.Point(104, 168)
        Me.PrinterListCmb.Name = "PrinterListCmb"
        Me.PrinterListCmb.Size = New System.Drawing.Size(272, 20)
        Me.PrinterListCmb.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 16)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "プリンタ(&N):"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 410)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 16)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "印刷倍率(&M):"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PrintZoomUpDown
        '
        Me.PrintZoomUpDown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PrintZoomUpDown.Location = New System.Drawing.Point(104, 408)
        Me.PrintZoomUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.PrintZoomUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PrintZoomUpDown.Name = "PrintZoomUpDown"
        Me.PrintZoomUpDown.Size = New System.Drawing.Size(72, 19)
        Me.PrintZoomUpDown.TabIndex = 9
        Me.PrintZoomUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'HcpPageSetupDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(384, 479)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label8, Me.PrintZoomUpDown, Me.Label7, Me.PrinterListCmb, Me.Button1, Me.GroupBox3, Me.GroupBox2, Me.GroupBox1, Me.PaperViewPic, Me.Button2, Me.PrinterSettingBtn})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HcpPageSetupDialog"
        Me.ShowInTaskbar = False
        Me.Text = "印刷ページ設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.LeftMarginNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopMarginNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightMarginNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomMarginNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrintZoomUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
