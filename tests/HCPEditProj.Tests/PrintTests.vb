Imports System.Drawing.Printing
Imports System.IO

''' <summary>Jobs 14 to 16: printing and its preview, page setup, and the header and footer setup.</summary>
Public Class PrintTests
    ''' <summary>
    ''' Accepts a dialog. It clicks the form's AcceptButton when there is one, and otherwise sets
    ''' DialogResult to OK, which ends a modal ShowDialog.
    ''' </summary>
    Private Shared Sub Accept(f As Form)
        If f.AcceptButton IsNot Nothing Then f.AcceptButton.PerformClick() Else f.DialogResult = DialogResult.OK
    End Sub

    <Fact>
    Public Sub PrintAfterAPreviewWritesAPdfOfTheChartOnTheStandInPrinter()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                frm.DrawHCP.PerformClick()
                Ui.AnswerLater(Sub(f) f.Close())
                frm.MenuPrintPrev.PerformClick()
                ' CreateDirectory returns the folder whether or not it already exists. The PDF is
                ' looked for there.
                Dim folder = Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF"))
                ' Start is set one second early so that a file written in the same second as the
                ' print still counts as newer than start.
                Dim start = DateTime.Now.AddSeconds(-1)
                Ui.Answer(AddressOf Accept)
                frm.MenuPrint.PerformClick()
                Dim printed As FileInfo = Nothing
                ' Polls every 500 ms up to 80 times, about 40 seconds. It stops at the first
                ' non-empty PDF written after start.
                For wait = 1 To 80
                    Threading.Thread.Sleep(500)
                    printed = folder.GetFiles("*.pdf").FirstOrDefault(Function(p) p.LastWriteTime > start AndAlso p.Length > 0)
                    If printed IsNot Nothing Then Exit For
                Next
                Assert.NotNull(printed)
                ' A PDF file begins with the text "%PDF", so the first four characters are enough
                ' to check the format.
                Assert.StartsWith("%PDF", File.ReadAllText(printed.FullName).Substring(0, 4))
            End Sub)
    End Sub
    ''' <summary>Sets the print zoom and the other page settings in the program's own page setup dialog.</summary>
    Private Shared Sub SetUpPage(frm As HCPEditorMainFrm, zoom As Integer)
        ' The lambda casts the form to HcpPageSetupDialog, so the next form it is given must be
        ' the page setup dialog. Button1 is the button that applies the settings, as
        ' PageSetupCopiesItsSettingsOnOkOnly shows.
        Ui.Answer(
            Sub(f)
                Dim setup = CType(f, HcpPageSetupDialog)
                setup.PrintZoomUpDown.Value = zoom
                setup.Button1.PerformClick()
            End Sub)
        frm.MenuPageSetup.PerformClick()
    End Sub

    ''' <summary>Prints into page images through the program's PrintPage, noting each page's margin bounds.</summary>
    Private Shared Function PrintPages(frm As HCPEditorMainFrm, ByRef margins As Rectangle) As Bitmap()
        Dim bounds As Rectangle
        ' The closure overwrites bounds on every page, so after Print it holds the last page's
        ' MarginBounds. The callers assume every page has the same margins.
        Dim note As PrintPageEventHandler = Sub(s, e) bounds = e.MarginBounds
        AddHandler frm.PrintDoc.PrintPage, note
        Dim controller As New PreviewPrintController
        ' PreviewPrintController renders each page into an image instead of sending it to a
        ' printer. GetPreviewPageInfo returns one entry per page.
        frm.PrintDoc.PrintController = controller
        frm.PrintDoc.Print()
        ' The handler is removed after the one Print, so calling PrintPages again does not stack
        ' handlers.
        RemoveHandler frm.PrintDoc.PrintPage, note
        margins = bounds
        ' Preview page images are metafiles. Copying each one into a new Bitmap lets Inked read it
        ' with GetPixel.
        Return controller.GetPreviewPageInfo().Select(Function(p) New Bitmap(p.Image)).ToArray()
    End Function

    Private Shared Function Inked(page As Bitmap, band As Rectangle) As Boolean
        ' Scales the band from page units, taken as 827 wide and 1169 tall, to bitmap pixels. For
        ' example, with a 1654-pixel-wide image sx is 2, so a band from x 100 to 200 checks pixel
        ' columns 200 to 399.
        Dim sx = page.Width / 827.0, sy = page.Height / 1169.0
        For y = CInt(band.Top * sy) To CInt(band.Bottom * sy) - 1
            For x = CInt(band.Left * sx) To CInt(band.Right * sx) - 1
                ' Returns at the first dark pixel, and returns False only if the whole band is
                ' light.
                If page.GetPixel(x, y).GetBrightness() < 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub PrintPageTilesTheChartOverPagesAtThePrintZoom()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                ' Comment printing is turned off so the whole margin area is left for the chart
                ' tiles.
                frm.CommentsPrintChk.Checked = False
                SetUpPage(frm, 2)
                ' A blank 700 by 1000 image replaces a drawn chart. Only the page count is
                ' checked, so the content does not matter.
                frm.DrawPictBox.Image = New Bitmap(700, 1000)
                Dim mb As Rectangle
                Dim pages = PrintPages(frm, mb)
                ' At zoom 2, each page holds about half the margin area in chart pixels. For a
                ' margin area of 627 by 969 this gives 313 columns and 484 rows, and the expected
                ' count is Ceiling(700 / 313) × Ceiling(1000 / 484) = 3 × 3 = 9 pages.
                Dim columns = CInt(mb.Width / 2 - 0.5), rows = CInt(mb.Height / 2 - 0.5)
                Dim expected = CInt(Math.Ceiling(700 / columns) * Math.Ceiling(1000 / rows))
                Assert.Equal(expected, pages.Length)
                ' A second print must give the same count, so no paging state from the first job
                ' may carry over into the next.
                Assert.Equal(expected, PrintPages(frm, mb).Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheHeaderAndTheCommentArePrintedAndTheCommentOnlyOnTheFirstPage()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Ui.Answer(
                    Sub(f)
                        Dim hf = CType(f, HdrFtrStupFrm)
                        hf.PrintHdrChk.Checked = True
                        ' The header is turned on with the name and page codes, so that it prints
                        ' on every page.
                        hf.HdrTxt.Text = "%F %p"
                        hf.OKBtn.PerformClick()
                    End Sub)
                frm.MenuHdrFtrSetup.PerformClick()
                frm.CommentsBox.Text = "memo"
                ' An image 2000 wide and only 10 tall is wider than one page's margin area, which
                ' forces more than one page.
                frm.DrawPictBox.Image = New Bitmap(2000, 10)
                Dim mb As Rectangle
                Dim pages = PrintPages(frm, mb)
                Assert.True(pages.Length > 1)
                ' The header band is the top 12 units of the margin area. The comment band starts
                ' 22 units below the top and is 10 units tall.
                Dim header = New Rectangle(mb.Left, mb.Top, mb.Width, 12)
                Dim comment = New Rectangle(mb.Left, mb.Top + 22, mb.Width, 10)
                Assert.True(Inked(pages(0), header) And Inked(pages(0), comment))
                Assert.True(Inked(pages(1), header))
                ' The second page must carry the header but nothing in the comment band, because
                ' the comment prints on the first page only.
                Assert.False(Inked(pages(1), comment))
            End Sub)
    End Sub

    <Fact>
    Public Sub PreviewRunsThePrintPageOfTheChart()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                frm.DrawHCP.PerformClick()
                Ui.Answer(AddressOf Accept)
                frm.MenuPrint.PerformClick()
                Dim previewed = 0
                ' This handler is added after the print has run, and it counts only calls made
                ' under a preview controller. So previewed counts the preview pages alone, and a
                ' chart with only the root is expected to fill one page.
                AddHandler frm.PrintDoc.PrintPage, Sub(s, e) If frm.PrintDoc.PrintController.IsPreview Then previewed += 1
                Ui.AnswerLater(Sub(f) f.Close())
                frm.MenuPrintPrev.PerformClick()
                Assert.Equal(1, previewed)
                ' One entry is expected for each of the two commands, print and preview.
                Assert.Equal(2, Ui.Shown.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub PageSetupCopiesItsSettingsOnOkOnly()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Dim settings = frm.PrintDoc.DefaultPageSettings
                Dim paper As String = Nothing
                Ui.Answer(
                    Sub(f)
                        Dim setup = CType(f, HcpPageSetupDialog)
                        Assert.Contains(frm.PrintDoc.PrinterSettings.PrinterName, setup.PrinterListCmb.Items.Cast(Of String))
                        Assert.True(setup.PaperSourceCmb.Items.Count > 0)
                        ' Margins are held in hundredths of an inch and the dialog shows
                        ' millimetres, at 0.254 mm per hundredth. So a margin of 100 shows as
                        ' 25.4.
                        Assert.Equal(settings.Margins.Left * 0.254D, setup.LeftMarginNum.Value)
                        ' Chooses a paper other than the current one: index 1 if 0 is selected,
                        ' otherwise 0.
                        setup.PaperSizeCmb.SelectedIndex = If(setup.PaperSizeCmb.SelectedIndex = 0, 1, 0)
                        paper = setup.PaperSizeCmb.Text
                        setup.YokoPaperRdo.Checked = True
                        setup.LeftMarginNum.Value = 20
                        setup.Button1.PerformClick()
                    End Sub)
                frm.MenuPageSetup.PerformClick()
                settings = frm.PrintDoc.DefaultPageSettings
                ' The 20 mm left margin is stored as 79 hundredths, because 20 / 0.254 = 78.74
                ' rounds to 79. All three values are compared as strings so that they fit in one
                ' array.
                Assert.Equal({paper, "True", "79"}, {settings.PaperSize.PaperName, settings.Landscape.ToString, settings.Margins.Left.ToString})

                Ui.Answer(
                    Sub(f)
                        Dim setup = CType(f, HcpPageSetupDialog)
                        ' Reopening the dialog shows 79 × 0.254 = 20.066 mm, not the 20 that was
                        ' typed, because the value was kept in whole hundredths.
                        Assert.Equal(79 * 0.254D, setup.LeftMarginNum.Value)
                        setup.TopMarginNum.Value = 40
                        setup.TatePaperRdo.Checked = True
                        setup.Button2.PerformClick()
                    End Sub)
                frm.MenuPageSetup.PerformClick()
                ' Button2 applies nothing. Landscape stays True from the first visit and the top
                ' margin stays 100, even though Portrait and 40 were entered.
                Assert.Equal({"True", "100"}, {frm.PrintDoc.DefaultPageSettings.Landscape.ToString, frm.PrintDoc.DefaultPageSettings.Margins.Top.ToString})
            End Sub)
    End Sub

    <Fact>
    Public Sub HeaderAndFooterSetupPreviewsSavesAndIsReadAtTheNextStart()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Ui.Answer(
                    Sub(f)
                        Dim hf = CType(f, HdrFtrStupFrm)
                        hf.PrintHdrChk.Checked = True
                        hf.HdrTxt.Text = "%pページ"
                        ' The preview label is expected to expand the page code to 1 as soon as
                        ' the text is set.
                        Assert.Equal("1ページ", hf.HdrPrvLbl.Text)
                        hf.HdrAlignRightRdo.Checked = True
                        Assert.Equal(ContentAlignment.MiddleRight, hf.HdrPrvLbl.TextAlign)
                        hf.PrintFtrChk.Checked = False
                        ' Clearing the footer check disables the whole footer settings group.
                        Assert.False(hf.FtrSetGrp.Enabled)
                        ' The save button writes the settings to a file. A new HdrFtrStupFrm reads
                        ' that file in its constructor, as nextStart shows.
                        hf.HdrFtrSavBtn.PerformClick()
                        hf.OKBtn.PerformClick()
                    End Sub)
                frm.MenuHdrFtrSetup.PerformClick()
                Try
                    Dim nextStart As New HdrFtrStupFrm
                    ' The right-alignment button reads back as Far in HeaderAlign.
                    Assert.Equal({"True", "%pページ", "Far", "False"}, {nextStart.PrintHdrChk.Checked.ToString, nextStart.HdrTxt.Text, nextStart.HeaderAlign.ToString, nextStart.PrintFtrChk.Checked.ToString})
                    ' A file with only two lines still loads. The lines that are present are
                    ' applied, and the missing ones do not stop the form from being built.
                    File.WriteAllLines("HeaderFooterSetting.setting", {"True", "cut short"})
                    nextStart = New HdrFtrStupFrm
                    Assert.Equal({"True", "cut short"}, {nextStart.PrintHdrChk.Checked.ToString, nextStart.HdrTxt.Text})
                Finally
                    ' The settings file sits in the current directory, so it is deleted even if an
                    ' assertion fails. Later forms then start from the defaults.
                    File.Delete("HeaderFooterSetting.setting")
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub HeaderCodesAreExpandedOnceEach()
        Ui.Run(
            Sub()
                Dim hf As New HdrFtrStupFrm
                ' Each code is read once from left to right. %f gives the full path, %F the file
                ' name, %p the text "100%", %% a single percent and %x an x. In "%p%%%", "100%" is
                ' not expanded again, %% adds one percent and the lone final percent is dropped,
                ' giving "100%%".
                Assert.Equal("/a/b.csvh b.csvh 100% % x 100%%", hf.SetHdrFtrTxtPrv("%f %F %p %% %x %p%%%", "/a/b.csvh", "100%"))
                ' With only the pattern given, %d gives the long date and %f gives the literal
                ' "{FILE}".
                Assert.Equal(DateTime.Now.ToLongDateString() & "{FILE}", hf.SetHdrFtrTxtPrv("%d%f"))
                ' Only the lengths are compared, because the seconds may change between the two
                ' calls.
                Assert.Equal(DateTime.Now.ToLongTimeString().Length, hf.SetHdrFtrTxtPrv("%t").Length)
            End Sub)
    End Sub
End Class
