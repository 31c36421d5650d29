Partial Public Class VerInfoFrm

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub UrlLnk_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles UrlLnk.LinkClicked
        ' The shell opens the link label's own text, so editing UrlLnk.Text changes the target.
        ' Mono's shell opens no URL, so there the text goes to the desktop's opener, xdg-open.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", """" & UrlLnk.Text & """")
        Else
            System.Diagnostics.Process.Start(UrlLnk.Text)
        End If
    End Sub
End Class
