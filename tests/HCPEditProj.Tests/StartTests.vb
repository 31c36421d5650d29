''' <summary>
''' Runs the program's own start in a separate mono process and checks what that process prints and
''' its exit code, then checks the font list of a main form built in this process. The child is the
''' test assembly itself, whose ExitChild module prints a line for the root node and a line after
''' the cancelled close. The exit code separates the two ways the child can end: 0 when the program
''' ends itself during the OK close, and 2 when Form1.Main returns. The font test compares the
''' installed families that offer a regular style with the combo box items, ignoring their order.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartShowsTheRootAndTheFontsThenExitAsksFirst()
        ' The assembly path is wrapped in quotes so that a path containing spaces still reaches
        ' mono as one argument.
        Dim child As New Diagnostics.ProcessStartInfo("mono", """" & GetType(ExitChild).Assembly.Location & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Diagnostics.Process.Start(child)
            ' All output is read before waiting for exit, so a full output pipe cannot block the
            ' child while the test waits.
            Dim output = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000))
            Assert.Contains("root 開始", output)
            Assert.Contains("after cancel open True", output)
            ' Exit code 0 means the program ended itself during the OK close. Code 2 would mean
            ' that Form1.Main returned instead.
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub TheFontListHoldsTheInstalledFamiliesAndPreviewsTheChosenOne()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Assert.Equal("HCP Editor", frm.Text)
                ' Only families that offer a regular style are expected. Both lists are sorted
                ' because their order is not checked.
                Dim regular = FontFamily.Families.Where(Function(f) f.IsStyleAvailable(FontStyle.Regular)).Select(Function(f) f.Name)
                Assert.Equal(regular.OrderBy(Function(n) n), frm.FontListCmb.Items.Cast(Of String).OrderBy(Function(n) n))
                frm.FontListCmb.SelectedIndex = frm.FontListCmb.Items.Count - 1
                ' Selecting the last family must switch the preview box's font to that family.
                Assert.Equal(frm.FontListCmb.Text, frm.FontPreviewTxt.Font.FontFamily.Name)
            End Sub)
    End Sub
End Class
