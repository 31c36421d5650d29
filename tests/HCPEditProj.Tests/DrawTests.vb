''' <summary>Job 9: drawing the chart of the tree.</summary>
Public Class DrawTests
    ''' <summary>
    ''' Counts the pixels whose brightness is below 0.5, so dark strokes add to the count and an
    ''' all-white image gives 0. The cast means the image must be a Bitmap, or it throws.
    ''' </summary>
    Private Shared Function Ink(image As Image) As Integer
        Dim bmp = CType(image, Bitmap)
        Dim count = 0
        For y = 0 To bmp.Height - 1
            For x = 0 To bmp.Width - 1
                If bmp.GetPixel(x, y).GetBrightness() < 0.5 Then count += 1
            Next
        Next
        Return count
    End Function

    <Fact>
    Public Sub DrawingFollowsTheTreeTheSizeAndThePenWidth()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                frm.FontListCmb.SelectedIndex = 0
                frm.DrawHCP.PerformClick()
                Dim alone = frm.DrawPictBox.Image.Size
                Assert.True(Ink(frm.DrawPictBox.Image) > 0)

                frm.AddWhile.PerformClick()
                frm.hcpNameTxt.Text = "開始" & vbCrLf & "two lines"
                frm.ReDrawBtn.PerformClick()
                Dim tree = frm.DrawPictBox.Image.Size
                ' The loop item and the two-line name must make the chart grow in both width and
                ' height. And, unlike AndAlso, evaluates both comparisons.
                Assert.True(tree.Width > alone.Width And tree.Height > alone.Height)
                Dim treeSize = frm.getDrawSize(frm.ListTree)

                ' A larger size, 36, must enlarge both the drawn image and the size that
                ' getDrawSize computes for the same tree.
                frm.SizeUpDown.Value = 36
                frm.ReDrawBtn.PerformClick()
                Assert.True(frm.DrawPictBox.Image.Height > tree.Height)
                Assert.True(frm.getDrawSize(frm.ListTree).Height > treeSize.Height)

                ' The count is taken at size 36, so the only change before the next count is the
                ' pen width of 3.
                Dim thin = Ink(frm.DrawPictBox.Image)
                frm.PenSizeUpDown.Value = 3
                frm.ReDrawBtn.PerformClick()
                Assert.True(Ink(frm.DrawPictBox.Image) > thin)
            End Sub)
    End Sub
End Class
