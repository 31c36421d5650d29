''' <summary>
''' A Windows Forms dialog that lets the user choose a printer, paper size, paper source,
''' orientation and margins, and writes each choice straight into the shared pageSetting object. On
''' load, UpdatePageSetting fills the combo boxes and margin fields from pageSetting. Each control's
''' change handler then writes its value back into pageSetting. Changes that alter the page shape or
''' margins also call SetMarginNumMax and/or DrawPaper, so the limits and the preview stay in step.
''' Margins are stored in hundredths of an inch and shown in millimetres, using the factor 0.254.
''' </summary>
Public Class HcpPageSetupDialog
    Inherits System.Windows.Forms.Form
    '印刷ダイアログと一体になる全てをこの中へ入れ込む

    Public printDoc As System.Drawing.Printing.PrintDocument

    Public pageSetting As System.Drawing.Printing.PageSettings = New System.Drawing.Printing.PageSettings

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Private"

    Private Sub HcpPageSetupDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdatePageSetting()
    End Sub

    Private Sub UpdatePageSetting()
        '選択されているプリンタの機能をコントロールを設定する
        If pageSetting Is Nothing Then pageSetting = printDoc.DefaultPageSettings
        PrinterListCmb.Items.Clear()
        Dim pName As String
        For Each pName In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            PrinterListCmb.Items.Add(pName)
        Next
        ' Setting Text can raise PrinterListCmb_SelectedIndexChanged, whose name check stops it
        ' from calling back into this method again.
        PrinterListCmb.Text = pageSetting.PrinterSettings.PrinterName
        PaperSizeCmb.Items.Clear()
        Dim paperSize As System.Drawing.Printing.PaperSize
        ' Items are added in collection order so that a combo index can later be used directly as
        ' an index into PaperSizes or PaperSources.
        For Each paperSize In pageSetting.PrinterSettings.PaperSizes
            PaperSizeCmb.Items.Add(paperSize.PaperName)
        Next
        ' If the previous printer's paper is not offered by this printer, the first size is used,
        ' which needs at least one size in the list.
        If PaperSizeCmb.Items.IndexOf(pageSetting.PaperSize.PaperName) < 0 Then
            '元々選択されていた用紙がなかった場合、最初に選択されるものにする
            pageSetting.PaperSize = pageSetting.PrinterSettings.PaperSizes(0)
        End If
        PaperSizeCmb.Text = pageSetting.PaperSize.PaperName
        PaperSourceCmb.Items.Clear()
        Dim paperSource As System.Drawing.Printing.PaperSource
        For Each paperSource In pageSetting.PrinterSettings.PaperSources
            PaperSourceCmb.Items.Add(paperSource.SourceName)
        Next
        If PaperSourceCmb.Items.IndexOf(pageSetting.PaperSource.SourceName) < 0 Then
            pageSetting.PaperSource = pageSetting.PrinterSettings.PaperSources(0)
        End If
        PaperSourceCmb.Text = pageSetting.PaperSource.SourceName
        Dim margin As System.Drawing.Printing.Margins
        margin = pageSetting.Margins
        ' Converts hundredths of an inch to millimetres; the default 100 (one inch) shows as 25.4.
        LeftMarginNum.Value = CDec(margin.Left * 0.254)
        RightMarginNum.Value = CDec(margin.Right * 0.254)
        TopMarginNum.Value = CDec(margin.Top * 0.254)
        BottomMarginNum.Value = CDec(margin.Bottom * 0.254)

        margin = Nothing
        DrawPaper()
    End Sub

    Private Sub PrinterListCmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrinterListCmb.SelectedIndexChanged
        ' SelectedItem is an Object compared with the String name; the check avoids reloading
        ' everything when the same printer is picked again.
        If pageSetting.PrinterSettings.PrinterName <> PrinterListCmb.SelectedItem Then
            pageSetting.PrinterSettings.PrinterName = PrinterListCmb.SelectedItem
            UpdatePageSetting()
        End If
    End Sub

    Private Sub PaperSizeCmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PaperSizeCmb.SelectedIndexChanged
        ' Relies on the combo order matching PaperSizes order, as built in UpdatePageSetting.
        pageSetting.PaperSize = pageSetting.PrinterSettings.PaperSizes(PaperSizeCmb.SelectedIndex)
        SetMarginNumMax()
        DrawPaper()
    End Sub

    Private Sub PaperSourceCmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PaperSourceCmb.SelectedIndexChanged
        pageSetting.PaperSource = pageSetting.PrinterSettings.PaperSources(PaperSourceCmb.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Toggling orientation changes both radio buttons, so this and the Yoko handler both run; each
    ''' step uses only the final checked state.
    ''' </summary>
    Private Sub TatePaperRdo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TatePaperRdo.CheckedChanged
        SetLandscape()
        SetMarginNumMax()
        DrawPaper()
    End Sub

    Private Sub YokoPaperRdo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YokoPaperRdo.CheckedChanged
        SetLandscape()
        SetMarginNumMax()
        DrawPaper()
    End Sub

    Private Sub SetLandscape()
        ' PageSettings.Bounds follows Landscape, so the width and height read later by
        ' SetMarginNumMax and DrawPaper swap with this flag.
        pageSetting.Landscape = YokoPaperRdo.Checked
    End Sub

    Private Sub DrawPaper()
        ' Frees the previous preview before it is replaced.
        If PaperViewPic.Image IsNot Nothing Then PaperViewPic.Image.Dispose()
        Dim sz As Integer = PaperViewPic.Height
        Dim pageImg As Bitmap = New Bitmap(sz, sz)
        Dim g As Graphics = Graphics.FromImage(pageImg)
        Dim h, hr, hs, hm As Single
        Dim w, wr, wm As Single
        h = pageSetting.Bounds.Height
        w = pageSetting.Bounds.Width
        Dim dashPen As Pen = New Pen(Color.Black)
        dashPen.DashStyle = Drawing2D.DashStyle.Dash
        ' The longer side fills the square bitmap of size sz, and the shorter side is centred. For
        ' A4 portrait (827 x 1169) with sz 100, hr is about 0.0855, wr about 70.7 and wm about
        ' 14.6.
        If h > w Then
            '用紙が縦の時
            hr = sz / h
            wr = w * hr
            wm = (sz - wr) / 2.0F 'wmは左右と中心線とをへだてる部分
            g.FillRectangle(New SolidBrush(Color.White), New Rectangle(wm - 1, 0, wr, sz - 1))
            g.DrawRectangle(New Pen(Color.Black), New Rectangle(wm - 1, 0, wr, sz - 1))

            With pageSetting.Margins
                ' The hatched area is the printable region inside the margins, scaled by the same
                ' hr as the page.
                g.FillRectangle(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, Color.Black, Color.White), wm + .Left * hr - 1, .Top * hr - 1, sz - (2 * wm + .Right * hr + .Left * hr), sz - (.Bottom * hr + .Top * hr))
                '左縦線
                g.DrawLine(dashPen, wm + .Left * hr - 1, 0, wm + .Left * hr - 1, sz - 1)
                '右縦線
                g.DrawLine(dashPen, sz - wm - .Right * hr - 1, 0, sz - wm - .Right * hr - 1, sz - 1)
                '上横線
                g.DrawLine(dashPen, wm - 1, .Top * hr - 1, sz - wm - 1, .Top * hr - 1)
                '下横線
                g.DrawLine(dashPen, wm - 1, sz - .Bottom * hr - 1, sz - wm - 1, sz - .Bottom * hr - 1)
            End With
        Else
            '用紙が横の時
            hr = sz / w
            ' This mirrors the portrait branch, scaling by the width and centring vertically by
            ' hm.
            hs = h * hr
            hm = (sz - hs) / 2.0F
            g.FillRectangle(New SolidBrush(Color.White), New Rectangle(0, hm - 1, sz - 1, hs))
            g.DrawRectangle(New Pen(Color.Black), New Rectangle(0, hm - 1, sz - 1, hs))

            With pageSetting.Margins
                g.FillRectangle(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, Color.Black, Color.White), .Left * hr - 1, hm + .Top * hr - 1, sz - (.Right * hr + .Left * hr), sz - (2 * hm + .Bottom * hr + .Top * hr))
                '左縦線
                g.DrawLine(dashPen, .Left * hr - 1, hm - 1, .Left * hr - 1, sz - hm - 1)
                '右縦線
                g.DrawLine(dashPen, sz - .Right * hr - 1, hm - 1, sz - .Right * hr - 1, sz - hm - 1)
                '上横線
                g.DrawLine(dashPen, 0, hm + .Top * hr - 1, sz - 1, hm + .Top * hr - 1)
                '下横線
                g.DrawLine(dashPen, 0, sz - hm - .Bottom * hr - 1, sz - 1, sz - hm - .Bottom * hr - 1)
            End With
        End If
        dashPen.Dispose()
        ' The clone is kept by the picture box so that the working bitmap and Graphics can be
        ' disposed right away.
        PaperViewPic.Image = pageImg.Clone
        g.Dispose()
        pageImg.Dispose()
    End Sub

    Private Sub LeftMarginNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftMarginNum.ValueChanged
        ' Converts millimetres back to hundredths of an inch, so 25.4 becomes 100; the result is
        ' stored in an Integer margin.
        pageSetting.Margins.Left = Convert.ToDouble(LeftMarginNum.Value) / 0.254
        DrawPaper()
    End Sub

    Private Sub RightMarginNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightMarginNum.ValueChanged
        pageSetting.Margins.Right = Convert.ToDouble(RightMarginNum.Value) / 0.254
        DrawPaper()
    End Sub

    Private Sub TopMarginNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopMarginNum.ValueChanged
        pageSetting.Margins.Top = Convert.ToDouble(TopMarginNum.Value) / 0.254
        DrawPaper()
    End Sub

    Private Sub BottomMarginNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BottomMarginNum.ValueChanged
        pageSetting.Margins.Bottom = Convert.ToDouble(BottomMarginNum.Value) / 0.254
        DrawPaper()
    End Sub

    ''' <summary>
    ''' Caps each margin just under half the page side so that opposite margins cannot meet. For A4
    ''' portrait the left limit is 412.5 hundredths, or 104.775 mm. Lowering a NumericUpDown Maximum
    ''' below its Value pulls the Value down, which fires the ValueChanged handlers.
    ''' </summary>
    Private Sub SetMarginNumMax()
        Dim w As Single = pageSetting.Bounds.Width
        Dim h As Single = pageSetting.Bounds.Height
        LeftMarginNum.Maximum = ((w / 2.0F) - 1) * 0.254
        RightMarginNum.Maximum = ((w / 2.0F) - 1) * 0.254
        TopMarginNum.Maximum = ((h / 2.0F) - 1) * 0.254
        BottomMarginNum.Maximum = ((h / 2.0F) - 1) * 0.254
        With pageSetting.Margins
            ' This also clamps the stored margins in hundredths, in case they exceed the new
            ' limit.
            If .Left > (w / 2.0F) - 1 Then .Left = (w / 2.0F) - 1
            If .Right > (w / 2.0F) - 1 Then .Right = (w / 2.0F) - 1
            If .Top > (h / 2.0F) - 1 Then .Top = (h / 2.0F) - 1
            If .Bottom > (h / 2.0F) - 1 Then .Bottom = (h / 2.0F) - 1
        End With
    End Sub

    Private Sub PrinterSettingBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrinterSettingBtn.Click
        ' Only shows the current printer name.
        MessageBox.Show(pageSetting.PrinterSettings.PrinterName)
    End Sub

#End Region
End Class
