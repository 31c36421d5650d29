Imports System.IO

''' <summary>Job 17: the version dialog and its link.</summary>
Public Class VersionTests
    <Fact>
    Public Sub TheLinkHandsItsTextToTheDesktopUrlOpener()
        ' The fake opener gets its own folder under the current directory, so it reaches the
        ' program only through PATH.
        Dim bin = Directory.CreateDirectory(Path.Combine(Environment.CurrentDirectory, "opener")).FullName
        Dim opened = Path.Combine(bin, "opened")
        ' This script stands in for xdg-open and writes its first argument to the file "opened",
        ' so the test can read back what the link handed over.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > '" & opened & "'" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        ' Putting the folder first makes it searched before the system's own folders.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Ui.Answer(
                    Sub(f)
                        Dim info = CType(f, VerInfoFrm)
                        Assert.Equal(New Size(48, 48), info.PictureBox1.Image.Size)
                        info.UrlLnk.Text = "http://localhost/hcp"
                        ' Raising OnLinkClicked directly runs the dialog's own link handling, as a
                        ' real click would.
                        Ui.Raise(info.UrlLnk, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(info.UrlLnk.Links(0)))
                        ' Closing the modal form ends its ShowDialog, so PerformClick below
                        ' returns.
                        f.Close()
                    End Sub)
                frm.VerInfo.PerformClick()
                Assert.Equal({"バージョン情報"}, Ui.Shown)
            End Sub)
        ' The opener runs as a separate process, so this polls up to 50 times at 200 ms each,
        ' about ten seconds, for its file.
        For wait = 1 To 50
            If File.Exists(opened) Then Exit For
            Threading.Thread.Sleep(200)
        Next
        ' Trim drops the newline that echo appends.
        Assert.Equal("http://localhost/hcp", File.ReadAllText(opened).Trim())
    End Sub
End Class
