Imports System.IO

''' <summary>Jobs 10 to 13: the chart image, saving, overwrite saving, opening and a new chart.</summary>
Public Class FileTests
    ''' <summary>
    ''' Each call makes a new folder named by a fresh GUID in 32-digit "N" form, relative to the
    ''' current directory. Files from different calls therefore never share a folder, and the
    ''' folders are left in place.
    ''' </summary>
    Private Shared Function TempFile(name As String) As String
        Return Path.Combine(Directory.CreateDirectory(Guid.NewGuid().ToString("N")).FullName, name)
    End Function

    <Fact>
    Public Sub SaveImageWritesTheChosenFormatAndRefusesWithoutAChart()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Ui.Answer(DialogResult.OK)
                frm.SavePic.PerformClick()
                ' Before DrawHCP has run there is no chart image, so the click is expected to add
                ' only this one entry to Ui.Shown.
                Assert.Equal({"禁止事項"}, Ui.Shown)
                frm.DrawHCP.PerformClick()
                ' The markers are matched by position with the extensions and with FilterIndex 1
                ' to 3. A BMP file starts with "BM", a PNG file has "PNG" in bytes 1 to 3, and a
                ' JFIF JPEG has "JFIF" in bytes 6 to 9. The first 10 bytes read as ASCII therefore
                ' show which format was written.
                Dim magic = {"BM", "PNG", "JFIF"}
                Dim extensions = {".bmp", ".png", ".jpg"}
                For index = 1 To 3
                    Dim file = TempFile("chart" & extensions(index - 1))
                    ' FilterIndex counts from 1, so the loop runs 1 to 3 and reads both arrays at
                    ' index - 1.
                    frm.SavePicDialog.FilterIndex = index
                    Ui.AnswerFile(frm.SavePicDialog, file)
                    frm.SavePic.PerformClick()
                    Assert.Contains(magic(index - 1), Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(file), 0, 10))
                Next
            End Sub)
    End Sub

    ''' <summary>A chart in the older types, with a comment, commas, extra name lines and levels that climb.</summary>
    Private Const OldChart As String = "2
first note
second note
0,0,開始
1,1,sel
2,2,yes
2,3,no
1,8,eof
1,6,loop
2,0,inner
3,-4,deep,with comma
-1,0,second line, too
1,10,ret
"

    <Fact>
    Public Sub OpenMapsOldTypesAndSaveWritesThemBack()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                Dim oldFile = TempFile("old.csvh")
                File.WriteAllText(oldFile, OldChart)
                Ui.Answer(DialogResult.Yes)
                Ui.AnswerFile(frm.OpenHCPDialog, oldFile)
                frm.OpenHcpMenu.PerformClick()

                ' The two Replace calls even out line endings. A bare LF becomes CRLF, and an
                ' existing CRLF, which the first Replace turns into CR CR LF, is brought back to
                ' CRLF. So "a" LF "b" and "a" CRLF "b" both compare equal to "a" CRLF "b".
                Assert.Equal("first note" & vbCrLf & "second note", frm.CommentsBox.Text.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
                Dim root = frm.ListTree.Nodes(0)
                ' The old type numbers are expected to map as follows: 1 to CaseSelection, 8 to
                ' Manage, 6 to FirstCheckRepetition and 10 to SubReturn. The type-10 child also
                ' sets HasReturn on the root.
                Assert.Equal({"sel;CaseSelection", "eof;Manage", "loop;FirstCheckRepetition", "ret;SubReturn"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) Hcp(n).ToString))
                Assert.Equal({"yes;CasePattern", "no;CasePattern"}, root.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) Hcp(n).ToString))
                Assert.True(Hcp(root).HasReturn)
                Assert.True(Hcp(root.Nodes(1)).IsException)
                ' The old type-8 item comes back as an exception Manage with a Jump child of the
                ' same name, which is read in.
                Assert.Equal("eof;Jump", Hcp(root.Nodes(1).Nodes(0)).ToString)
                Dim deep = root.Nodes(2).Nodes(0).Nodes(0)
                ' The "-1,0" line has no level of its own. Its text joins the name above after
                ' Environment.NewLine, and any commas after the second field stay part of the
                ' name.
                Assert.Equal({"deep,with comma" & Environment.NewLine & "second line, too", "CasePattern", "True"}, {Hcp(deep).Name, Hcp(deep).Type.ToString, Hcp(deep).IsException.ToString})
                Assert.Equal(oldFile, frm.SaveHCPDialog.FileName)

                Dim newFile = TempFile("new.csvh")
                Ui.AnswerFile(frm.SaveHCPDialog, newFile)
                frm.SaveHcpMenu.PerformClick()
                ' The saved lines show the newer numbers. sel is 4, the patterns are 5, and eof is
                ' -1 with a new "2,11,eof" child line. deep goes from -4 to -6, and its
                ' continuation line is still written as "-1,0,...".
                Assert.Equal({"2", "first note", "second note", "0,0,開始", "1,4,sel", "2,5,yes", "2,5,no", "1,-1,eof", "2,11,eof", "1,6,loop", "2,0,inner", "3,-6,deep,with comma", "-1,0,second line, too", "1,10,ret"},
                             File.ReadAllLines(newFile))
                Assert.Equal(newFile, frm.OpenHCPDialog.FileName)

                frm.CommentsBox.Text = ""
                Ui.Answer(DialogResult.No)
                ' With No the overwrite leaves the file untouched, so its first line is still "2".
                ' With Yes the emptied comments are written, giving "0", then an empty line, then
                ' the root.
                frm.ReSaveHcpMenu.PerformClick()
                Assert.Equal("2", File.ReadAllLines(newFile)(0))
                Ui.Answer(DialogResult.Yes)
                frm.ReSaveHcpMenu.PerformClick()
                Assert.Equal({"0", "", "0,0,開始"}, File.ReadAllLines(newFile).Take(3))
                ' Five entries are expected in this order: three from the open and save commands
                ' and one from each overwrite attempt.
                Assert.Equal({"ファイルを開く", "HCPデータを開く", "HCPデータを保存", "確認", "確認"}, Ui.Shown)

                Ui.Answer(DialogResult.Yes)
                Ui.AnswerFile(frm.OpenHCPDialog, newFile)
                frm.OpenHcpMenu.PerformClick()
                Assert.Equal("", frm.CommentsBox.Text)
                ' Reading the saved file gives the same four root children again. The "2,11,eof"
                ' line makes the second child carry HasJump.
                Assert.Equal(4, frm.ListTree.Nodes(0).Nodes.Count)
                Assert.True(Hcp(frm.ListTree.Nodes(0).Nodes(1)).HasJump)
            End Sub)
    End Sub

    <Fact>
    Public Sub NewEmptiesTheChartAndOverwriteSaveAsksForANameAgain()
        Ui.Run(
            Sub()
                Dim frm = Ui.NewMain()
                frm.AddManage.PerformClick()
                Ui.Answer(DialogResult.No)
                ' After the No answer the New command keeps the tree, so the Manage item added
                ' above is still there.
                frm.CreatNew.PerformClick()
                Assert.Equal(1, frm.ListTree.Nodes(0).Nodes.Count)
                frm.SaveHCPDialog.FileName = TempFile("named.csvh")
                Ui.Answer(DialogResult.Yes)
                ' With a file name set and a Yes answer, the chart is emptied down to the single
                ' root with no children.
                frm.CreatNew.PerformClick()
                Assert.Equal({"開始"}, frm.ListTree.Nodes.Cast(Of TreeNode).Select(Function(n) Hcp(n).Name))
                Assert.Equal(0, frm.ListTree.Nodes(0).Nodes.Count)
                Ui.Answer(DialogResult.Cancel)
                frm.ReSaveHcpMenu.PerformClick()
                ' The two New commands and the overwrite save each add one entry. After a New, the
                ' overwrite save asks for a name instead of writing, and the Cancel answer stops
                ' it.
                Assert.Equal({"新規作成", "新規作成", "HCPデータを保存"}, Ui.Shown)
                Assert.Equal("hcpdata", frm.OpenHCPDialog.FileName)
            End Sub)
    End Sub
End Class
