''' <summary>
''' Checks a file name and asks the user to confirm a load, save or delete before the caller goes
''' ahead, showing every result in a message box. CheckFileAction rejects an empty name, then calls
''' HasPathInvalidChar with its message turned on, then branches on whether the file exists and on
''' the action type. IsFileNameNotSpace is a lighter empty-name check. DeleteFile performs the
''' removal and turns exceptions into warnings plus a False result. No state is kept between calls.
''' </summary>
Public Class SettingFileCheckClass
    Enum FileActionType
        Load
        Save
        Delete
    End Enum

    ''' <summary>
    ''' 同一ファイルの有無により、実行アクセスタイプに応じた確認メッセージを表示して回答を返します。
    ''' </summary>
    ''' <param name="fileNameBase">処理対象のファイル名</param>
    ''' <param name="accessType">処理のタイプ</param>
    ''' <returns>実行可否の回答</returns>
    Public Function CheckFileAction(fileNameBase As String, accessType As FileActionType) As Boolean
        Dim parFileAlreadyExist As Boolean = False
        Dim msgAnswer As Windows.Forms.DialogResult = Windows.Forms.DialogResult.Cancel

        '空白の時
        If fileNameBase = "" Then

            ' This branch also runs for Nothing, because VB string comparison treats Nothing as
            ' equal to an empty string.
            MessageBox.Show("ファイル名が指定されていません。", "ファイル無効", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        ' A backslash or colon is in the rejected set, so any name with a directory or drive part
        ' stops here with a warning.
        If HasPathInvalidChar(fileNameBase, True) = True Then

            Return False
        End If

        ' A relative name is resolved against the current directory.
        parFileAlreadyExist = IO.File.Exists(fileNameBase)

        '同一ファイルがすでに存在する場合
        '警告メッセージを出す
        If parFileAlreadyExist = True Then
            Select Case accessType
                Case FileActionType.Load
                    msgAnswer = MessageBox.Show("現在の設定が置き換わります。ファイル : " & fileNameBase & "を読み込みますか？", "読込確認",
                                         Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question)

                Case FileActionType.Save
                    msgAnswer = MessageBox.Show("同名ファイル : " & fileNameBase & "が存在します。上書きしますか？", "上書き確認",
                                         Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question)

                Case FileActionType.Delete
                    msgAnswer = MessageBox.Show("ファイル : " & fileNameBase & " を削除しますか？", "削除確認",
                                         Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question)

            End Select

            '「いいえ」が選択されていたら何もしない
            If msgAnswer = Windows.Forms.DialogResult.No Then
                Return False
            End If

        Else
            '同一ファイルがない時

            If accessType = FileActionType.Load _
                Or accessType = FileActionType.Delete Then

                ' A save to a name that does not exist yet goes ahead without any prompt. Load and
                ' delete need an existing file.
                MessageBox.Show("ファイルが存在しません。:" & fileNameBase, "ファイル処理無効", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' ファイル名に不正な（使用してよくない）文字がないかどうかのテストをします。
    ''' </summary>
    ''' <param name="filename">テスト対象のファイル名</param>
    ''' <param name="showMessage">テスト結果を表示する場合はTrue</param>
    ''' <returns>不正な文字があったらTrueを返す</returns>
    Public Function HasPathInvalidChar(filename As String, Optional showMessage As Boolean = False) As Boolean
        Dim EnableFlag As Boolean
        Dim InvalidChar As Char
        ' Chr(&H22) is the double quote. These characters are refused in a file name even though
        ' some of them are legal in a full path.
        Dim FileNgList() As Char = {"\", "/", ":", "*", "?", Chr(&H22), "<", ">", "|"}
        EnableFlag = False

        For Each InvalidChar In FileNgList
            ' InStr returns the 1-based position of the match, or 0 when there is none, and a
            ' nonzero position converts to True. For "a*b", "*" is found at 2, so the name is
            ' flagged.
            If InStr(filename, InvalidChar.ToString) Then
                EnableFlag = True
                Exit For
            End If
        Next

        If Not EnableFlag Then
            ' This second pass over the platform's invalid path characters runs only when the
            ' fixed list found nothing.
            For Each InvalidChar In System.IO.Path.GetInvalidPathChars
                If InStr(filename, InvalidChar.ToString) Then
                    EnableFlag = True
                    Exit For
                End If
            Next
        End If

        If EnableFlag = True And showMessage = True Then

            ' The text lists only the fixed characters, so a hit from the platform list shows the
            ' same wording.
            MessageBox.Show("ファイル名に使用できない文字が存在します。" & vbCrLf &
            "使用不可能文字: \ / : * ? "" < > |", "無効な文字",
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Return EnableFlag

    End Function

    ''' <summary>
    ''' ファイル名指定時に問題がないか判断する
    ''' </summary>
    ''' <param name="filenameBase">ファイル名</param>
    ''' <param name="showMsg">警告メッセージを出すかどうかを表現</param>
    ''' <returns>Trueは有効のとき</returns>
    Public Function IsFileNameNotSpace(filenameBase As String, Optional showMsg As Boolean = True) As Boolean
        ' Only an empty string or Nothing fails. A name made of spaces passes.
        If filenameBase = "" Then
            If showMsg Then
                MessageBox.Show("任意のファイル名が指定されていません。", "ファイル名無効", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' 指定ファイルの削除トライ
    ''' </summary>
    ''' <param name="fileName">削除したいファイル名、パスを含む</param>
    ''' <returns>True:成功、False:失敗</returns>
    Public Function DeleteFile(fileName As String) As Boolean
        Dim result As Boolean = False
        Try
            ' File.Delete raises no error when the file is already absent, so that case still
            ' returns True.
            IO.File.Delete(fileName)
            result = True

        Catch idEx As ArgumentException
            MessageBox.Show("無効なファイル名です。:" & vbCrLf & idEx.Message, "削除失敗", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Catch ex As Exception
            MessageBox.Show("パスまたはファイルアクセスが無効により削除できません。:" & vbCrLf & ex.Message,
                            "削除失敗", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Return result
    End Function

End Class
