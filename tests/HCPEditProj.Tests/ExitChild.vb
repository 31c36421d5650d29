''' <summary>
''' Started as a child process by the exit test: runs the program's own start, Form1.Main, closes
''' the window twice (Cancel, then OK) and reports what it saw. End exits with 0 from inside the
''' closing; returning from Main instead gives 2.
''' </summary>
Public Module ExitChild
    Public Sub Main()
        Dim closing = False
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Dim main = Application.OpenForms.OfType(Of HCPEditorMainFrm).FirstOrDefault()
                If closing OrElse main Is Nothing OrElse Not main.Visible Then Return
                closing = True
                Console.WriteLine("root " & main.ListTree.Nodes(0).Text)
                Ui.Answer(DialogResult.Cancel)
                main.Close()
                Console.WriteLine("after cancel open " & main.Visible.ToString)
                Ui.Answer(DialogResult.OK)
                main.Close()
            End Sub
        timer.Start()
        Ui.StartAnswering()
        Form1.Main()
        Environment.Exit(2)
    End Sub
End Module
