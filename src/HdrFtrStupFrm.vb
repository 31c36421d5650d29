' A dialog where the user chooses whether a header and a footer are printed, what text each holds
' and how it is aligned. A preview label under each text box shows the text with its % codes
' expanded. The constructor restores the last settings saved by the save button to a UTF-8 file in
' the working directory, and each restored value fires the same change handlers that the user's
' edits do. Callers read the choices through the text boxes, HeaderAlign, FooterAlign and the
' three-argument SetHdrFtrTxtPrv once OK has set DialogResult.
Imports System.IO
Public Class HdrFtrStupFrm
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        '前回の設定を読み込む
        LoadHeaderFooterSetting()
    End Sub


#End Region

    Private Sub OKBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBtn.Click
        ' Setting DialogResult closes a form shown with ShowDialog; nothing is saved here, since
        ' only the save button writes the settings file.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub PrintHdrChk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintHdrChk.CheckedChanged
        ' Turning header printing off disables the whole header group, so its text and alignment
        ' cannot be edited until it is turned back on.
        HdrSetGrp.Enabled = PrintHdrChk.Checked
    End Sub

    Private Sub PrintFtrChk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintFtrChk.CheckedChanged
        FtrSetGrp.Enabled = PrintFtrChk.Checked
    End Sub

    Private Sub HdrTxt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HdrTxt.TextChanged
        ' The preview has no real document, so the one-argument overload fills in sample values
        ' for the path and page codes.
        HdrPrvLbl.Text = _
            SetHdrFtrTxtPrv(HdrTxt.Text)

        SetHdrCntAlign()
    End Sub

    Private Sub FtrTxt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FtrTxt.TextChanged
        FtrPrvLbl.Text = _
        SetHdrFtrTxtPrv(FtrTxt.Text)

        SetFtrCntAlign()
    End Sub

    Public Function SetHdrFtrTxtPrv(ByVal str As String) As String
        ' With placeholder path "{FILE}" and page "1", "Page %p of %F" previews as "Page 1 of
        ' {FILE}", because GetFileName of a name without separators returns it unchanged.
        Return SetHdrFtrTxtPrv(str, "{FILE}", "1")
    End Function

    ''' <summary>
    ''' %から始まる特殊文字を設定します
    ''' </summary>
    ''' <param name="str">文字列</param>
    ''' <param name="path">ファイルパス</param>
    ''' <param name="page">ページ番号</param>
    ''' <returns></returns>
    Public Function SetHdrFtrTxtPrv(ByVal str As String, ByVal path As String, ByVal page As String) As String
        Const percent As String = "%"
        ' Starting at -1 makes the first search below begin at index 0.
        Dim mark As Integer = -1


        mark = str.IndexOf(percent, mark + 1)

        While mark <> -1 And mark < str.Length
            Dim c As String
            Dim c_fst As Char

            Try
                ' The % is removed first, so mark now points at the code letter, if there is one.
                str = str.Remove(mark, 1)

                ' A trailing % is simply dropped; mark then equals the new length, so the While
                ' condition ends the loop.
                If mark < str.Length Then
                    c_fst = str.Chars(mark)
                    str = str.Remove(mark, 1)

                    ' Letters d, t, f, F and p are replaced; any other character is kept as
                    ' itself, so "%%" gives one "%" and "%x" gives "x".
                    Select Case c_fst
                        Case "d"c
                            c = DateTime.Now.ToLongDateString()
                        Case "t"c
                            c = DateTime.Now.ToLongTimeString()

                        Case "f"c
                            c = path
                        Case "F"c
                            c = System.IO.Path.GetFileName(path)

                        Case "p"c
                            c = page
                        Case Else
                            c = c_fst.ToString
                    End Select

                    str = str.Insert(mark, c)

                    ' The search resumes after the inserted text, so a % inside a substituted
                    ' value such as a path is not expanded again. For example, "a%pb" with page
                    ' "12" becomes "a12b", and the next search starts at index 3.
                    mark = str.IndexOf(percent, mark + c.Length)
                End If
            Catch ex As IndexOutOfRangeException
                ' An out-of-range index stops the expansion, and the string is returned as far as
                ' it was processed.
                mark = -1
            Catch ex As ArgumentOutOfRangeException
                mark = -1
            End Try
        End While

        Return str
    End Function

    ''' <summary>
    ''' ヘッダーの配置設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property HeaderAlign() As StringAlignment
        Get
            ' The radio buttons are tested in left, center, right order, and the first checked one
            ' wins; if none is checked, the result falls back to Near (left).
            If HdrAlignLeftRdo.Checked Then
                Return StringAlignment.Near
            ElseIf HdrAlignCenterRdo.Checked Then
                Return StringAlignment.Center
            ElseIf HdrAlignRightRdo.Checked Then
                Return StringAlignment.Far
            Else
                Return StringAlignment.Near
            End If
        End Get
    End Property


    ''' <summary>
    ''' フッターの配置設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FooterAlign() As System.Drawing.StringAlignment
        Get
            If FtrAlignLeftRdo.Checked Then
                Return StringAlignment.Near
            ElseIf FtrAlignCenterRdo.Checked Then
                Return StringAlignment.Center
            ElseIf FtrAlignRightRdo.Checked Then
                Return StringAlignment.Far
            Else
                Return StringAlignment.Near
            End If
        End Get
    End Property


    ''' <summary>
    ''' ヘッダーの整列設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property HeaderContentAlignment() As ContentAlignment
        Get
            ' This mirrors HeaderAlign but gives the ContentAlignment a Label needs, centered
            ' vertically, so the preview matches the chosen print alignment.
            If HdrAlignLeftRdo.Checked Then
                Return ContentAlignment.MiddleLeft
            ElseIf HdrAlignCenterRdo.Checked Then
                Return ContentAlignment.MiddleCenter
            ElseIf HdrAlignRightRdo.Checked Then
                Return ContentAlignment.MiddleRight
            Else
                Return ContentAlignment.MiddleLeft
            End If
        End Get
    End Property

    ''' <summary>
    ''' フッターの整列設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property FooterContentAlignment() As ContentAlignment
        Get
            If FtrAlignLeftRdo.Checked Then
                Return ContentAlignment.MiddleLeft
            ElseIf FtrAlignCenterRdo.Checked Then
                Return ContentAlignment.MiddleCenter
            ElseIf FtrAlignRightRdo.Checked Then
                Return ContentAlignment.MiddleRight
            Else
                Return ContentAlignment.MiddleLeft
            End If
        End Get
    End Property

    ''' <summary>
    ''' 設定ファイルに保存
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveHeaderFooterSetting()
        Try
            ' A relative name puts the file in the current working directory, and False overwrites
            ' any earlier file. The ten lines written here must stay in the same order that
            ' LoadHeaderFooterSetting reads them.
            Dim fs As New StreamWriter("HeaderFooterSetting.setting", False, System.Text.Encoding.UTF8)
            fs.WriteLine(PrintHdrChk.Checked)
            fs.WriteLine(HdrTxt.Text)
            fs.WriteLine(HdrAlignLeftRdo.Checked)
            fs.WriteLine(HdrAlignCenterRdo.Checked)
            fs.WriteLine(HdrAlignRightRdo.Checked)

            fs.WriteLine(PrintFtrChk.Checked)
            fs.WriteLine(FtrTxt.Text)
            fs.WriteLine(FtrAlignLeftRdo.Checked)
            fs.WriteLine(FtrAlignCenterRdo.Checked)
            fs.WriteLine(FtrAlignRightRdo.Checked)

            fs.Close()
        Catch ex As UnauthorizedAccessException
            ' Only access and security errors are reported here; any other exception from writing
            ' passes to the caller.
            MessageBox.Show(ex.Message & vbCrLf & "原因:" & ex.Source, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As System.Security.SecurityException
            MessageBox.Show(ex.Message & vbCrLf & "原因:" & ex.Source, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' 設定ファイルから読み込み
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadHeaderFooterSetting()
        ' If the file is missing, the designer defaults stay in place; if it is cut short or
        ' damaged, so do those of the settings after the last one read.
        Dim fs As StreamReader = Nothing
        Try
            ' Each value is one line in the order SaveHeaderFooterSetting writes it, and Boolean
            ' values round-trip as the "True"/"False" text that WriteLine produced.
            fs = New StreamReader("HeaderFooterSetting.setting", System.Text.Encoding.UTF8)

            ' Each assignment raises the matching CheckedChanged or TextChanged handler, so group
            ' enabling, preview text and preview alignment follow the loaded values.
            PrintHdrChk.Checked = CBool(fs.ReadLine)
            HdrTxt.Text = fs.ReadLine
            HdrAlignLeftRdo.Checked = CBool(fs.ReadLine)
            HdrAlignCenterRdo.Checked = CBool(fs.ReadLine)
            HdrAlignRightRdo.Checked = CBool(fs.ReadLine)

            PrintFtrChk.Checked = CBool(fs.ReadLine)
            FtrTxt.Text = fs.ReadLine
            FtrAlignLeftRdo.Checked = CBool(fs.ReadLine)
            FtrAlignCenterRdo.Checked = CBool(fs.ReadLine)
            FtrAlignRightRdo.Checked = CBool(fs.ReadLine)

            fs.Close()
        Catch ex As FileNotFoundException

        Catch ex As InvalidCastException
            ' A line that CBool cannot convert ends loading, and the reader is closed before the
            ' remaining values are skipped.
            fs.Close()
        End Try
    End Sub

    Private Sub HdrAlignLeftRdo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HdrAlignLeftRdo.CheckedChanged
        SetHdrCntAlign()
    End Sub

    Private Sub HdrAlignCenterRdo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HdrAlignCenterRdo.CheckedChanged
        SetHdrCntAlign()
    End Sub

    Private Sub HdrAlignRightRdo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HdrAlignRightRdo.CheckedChanged
        SetHdrCntAlign()
    End Sub

    Private Sub SetHdrCntAlign()
        ' Called from both text and alignment changes, so the preview label keeps the chosen
        ' alignment.
        HdrPrvLbl.TextAlign = HeaderContentAlignment
    End Sub

    Private Sub FtrAlignLeftRdo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FtrAlignLeftRdo.CheckedChanged
        SetFtrCntAlign()
    End Sub

    Private Sub FtrAlignCenterRdo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FtrAlignCenterRdo.CheckedChanged
        SetFtrCntAlign()
    End Sub

    Private Sub FtrAlignRightRdo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FtrAlignRightRdo.CheckedChanged
        SetFtrCntAlign()
    End Sub

    Private Sub SetFtrCntAlign()
        FtrPrvLbl.TextAlign = FooterContentAlignment
    End Sub

    Private Sub HdrFtrSavBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HdrFtrSavBtn.Click
        ' This button is the only path that persists the settings; OK alone leaves the file
        ' unchanged.
        SaveHeaderFooterSetting()
    End Sub
End Class
