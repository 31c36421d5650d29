Imports System.IO

''' <summary>Job 20: the file-name checks of SettingFileCheckClass.</summary>
Public Class SettingFileCheckTests
    <Fact>
    Public Sub InvalidCharactersAreFoundInTheFixedListAndThePlatformList()
        Ui.Run(
            Sub()
                Dim check As New SettingFileCheckClass
                ' The star is expected to be caught by the fixed list. NUL, which .NET's
                ' Path.GetInvalidPathChars reports on every platform, is expected to be caught by
                ' the platform list.
                Assert.True(check.HasPathInvalidChar("a*b"))
                Assert.True(check.HasPathInvalidChar("a" & ChrW(0) & "b"))
                Assert.False(check.HasPathInvalidChar("plain.setting"))
                Ui.Answer(DialogResult.OK)
                ' With the second argument True, the check also adds an entry to Ui.Shown, and the
                ' OK answer above is prepared for it.
                Assert.True(check.HasPathInvalidChar("a|b", True))
                Assert.Equal({"無効な文字"}, Ui.Shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub EmptyNamesAndMissingFilesAreRefused()
        Ui.Run(
            Sub()
                Dim check As New SettingFileCheckClass
                ' An empty name with False is refused without adding any entry. The first entry in
                ' the final list comes from the Nothing call.
                Assert.False(check.IsFileNameNotSpace("", False))
                Assert.True(check.IsFileNameNotSpace("x"))
                Ui.Answer(DialogResult.OK)
                ' Nothing is refused the same way an empty name is, and it adds the first of the
                ' expected entries.
                Assert.False(check.IsFileNameNotSpace(Nothing))
                Ui.Answer(DialogResult.OK)
                Assert.False(check.CheckFileAction("", SettingFileCheckClass.FileActionType.Save))
                Ui.Answer(DialogResult.OK)
                ' A colon is refused when saving and adds the third entry.
                Assert.False(check.CheckFileAction("a:b", SettingFileCheckClass.FileActionType.Save))
                For Each action In {SettingFileCheckClass.FileActionType.Load, SettingFileCheckClass.FileActionType.Delete}
                    Ui.Answer(DialogResult.OK)
                    Assert.False(check.CheckFileAction("missing.setting", action))
                Next
                ' Saving to a file that does not exist is allowed with no question. Loading or
                ' deleting it is refused, and each refusal adds an entry.
                Assert.True(check.CheckFileAction("missing.setting", SettingFileCheckClass.FileActionType.Save))
                Assert.Equal({"ファイル名無効", "ファイル無効", "無効な文字", "ファイル処理無効", "ファイル処理無効"}, Ui.Shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub AnExistingFileIsConfirmedForEachActionAndDeleted()
        Ui.Run(
            Sub()
                Dim check As New SettingFileCheckClass
                File.WriteAllText("there.setting", "x")
                ' For an existing file, each action asks once per call: a No answer gives False
                ' and a Yes answer gives True. So each action adds two entries of its own kind.
                For Each action In {SettingFileCheckClass.FileActionType.Load, SettingFileCheckClass.FileActionType.Save, SettingFileCheckClass.FileActionType.Delete}
                    Ui.Answer(DialogResult.No)
                    Assert.False(check.CheckFileAction("there.setting", action))
                    Ui.Answer(DialogResult.Yes)
                    Assert.True(check.CheckFileAction("there.setting", action))
                Next
                Assert.Equal({"読込確認", "読込確認", "上書き確認", "上書き確認", "削除確認", "削除確認"}, Ui.Shown)
                ' The file written above is removed here, so the current directory is left as it
                ' was found.
                Assert.True(check.DeleteFile("there.setting"))
                Assert.False(File.Exists("there.setting"))
                Ui.Answer(DialogResult.OK)
                ' Deleting with an empty name fails, returns False, and adds the failure entry
                ' last.
                Assert.False(check.DeleteFile(""))
                Assert.Equal("削除失敗", Ui.Shown.Last())
            End Sub)
    End Sub
End Class
