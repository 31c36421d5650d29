Partial Public Class VerInfoFrm
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'フォームはコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。  
    ' コード エディタを使って変更しないでください。
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents UrlLnk As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NameLbl As System.Windows.Forms.Label
    Friend WithEvents VerLbl As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(VerInfoFrm))
        Me.UrlLnk = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.NameLbl = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.VerLbl = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'UrlLnk
        '
        Me.UrlLnk.Location = New System.Drawing.Point(72, 112)
        Me.UrlLnk.Name = "UrlLnk"
        Me.UrlLnk.Size = New System.Drawing.Size(224, 16)
        Me.UrlLnk.TabIndex = 5
        Me.UrlLnk.TabStop = True
        Me.UrlLnk.Text = "http://www.author-site.example/hi-htm/"
        Me.UrlLnk.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Bitmap)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'NameLbl
        '
        Me.NameLbl.Location = New System.Drawing.Point(72, 64)
        Me.NameLbl.Name = "NameLbl"
        Me.NameLbl.Size = New System.Drawing.Size(224, 16)
        Me.NameLbl.TabIndex = 1
        Me.NameLbl.Text = "HCP作成プロジェクト"
        Me.NameLbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "名称"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "バージョン"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "URL"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'VerLbl
        '
        Me.VerLbl.Location = New System.Drawing.Point(72, 88)
        Me.VerLbl.Name = "VerLbl"
        Me.VerLbl.Size = New System.Drawing.Size(224, 16)
        Me.VerLbl.TabIndex = 3
        Me.VerLbl.Text = "1.4.1 ぐらい"
        Me.VerLbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'VerInfoFrm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(306, 135)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label2, Me.NameLbl, Me.PictureBox1, Me.UrlLnk, Me.Label3, Me.Label4, Me.VerLbl})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VerInfoFrm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "バージョン情報"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
