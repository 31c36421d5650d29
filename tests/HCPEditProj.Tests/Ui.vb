''' <summary>
''' Runs every test body on one Windows Forms thread with a message loop, as the program does, and
''' answers the modal forms (message boxes and dialogs) that the body opens, in the order queued.
''' </summary>
Friend Module Ui
    Private host As Control
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly answered As New List(Of Form)
    Private answerError As Exception
    ''' <summary>The titles of the modal forms answered, in order.</summary>
    Public ReadOnly Shown As New List(Of String)

    Private Sub Start()
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "hcp-tests-" & Guid.NewGuid().ToString("N"))).FullName
        Dim ready As New Threading.ManualResetEvent(False)
        Dim t As New Threading.Thread(
            Sub()
                host = New Control
                host.CreateControl()
                StartAnswering()
                ready.Set()
                Application.Run()
            End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
    End Sub

    ''' <summary>Runs body on the forms thread; the answers it did not use fail the test.</summary>
    Public Sub Run(body As Action)
        SyncLock answers
            If host Is Nothing Then Start()
        End SyncLock
        Dim err As Exception = Nothing
        Dim done As New Threading.ManualResetEvent(False)
        host.BeginInvoke(New MethodInvoker(
            Sub()
                answers.Clear()
                Shown.Clear()
                answerError = Nothing
                Try
                    body()
                Catch ex As Exception
                    err = ex
                End Try
                done.Set()
            End Sub))
        Assert.True(done.WaitOne(120000), "the test did not end; forms answered: " & String.Join(", ", Shown))
        If err Is Nothing Then err = answerError
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
        Assert.True(answers.Count = 0, "a dialog that was answered in advance did not open")
    End Sub

    ''' <summary>Answers the modal forms of this thread from now on.</summary>
    Public Sub StartAnswering()
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, AddressOf AnswerOpenForms
        timer.Start()
    End Sub

    Public Sub Answer(handler As Action(Of Form))
        answers.Enqueue(handler)
    End Sub

    Public Sub Answer(result As DialogResult)
        Answer(Sub(f) f.DialogResult = result)
    End Sub

    ''' <summary>
    ''' Puts path into the program's file dialog and presses its open/save button. The dialog opens in
    ''' the file's own folder and is answered a second later, once Mono has made its thumbnails (pressing
    ''' the button while it makes them hangs).
    ''' </summary>
    Public Sub AnswerFile(dialog As FileDialog, path As String)
        dialog.InitialDirectory = IO.Path.GetDirectoryName(path)
        AnswerLater(
            Sub(f)
                Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = path
                CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
            End Sub)
    End Sub

    ''' <summary>Answers the next modal form a second after it opens, once it has drawn itself.</summary>
    Public Sub AnswerLater(handler As Action(Of Form))
        Answer(
            Sub(f)
                Dim later As New Timer With {.Interval = 1000}
                AddHandler later.Tick,
                    Sub()
                        later.Stop()
                        handler(f)
                    End Sub
                later.Start()
            End Sub)
    End Sub

    Private Sub AnswerOpenForms(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f) Then
                answered.Add(f)
                Dim hidden As EventHandler = Nothing
                hidden = Sub()
                             answered.Remove(f)
                             RemoveHandler f.VisibleChanged, hidden
                         End Sub
                AddHandler f.VisibleChanged, hidden
                Shown.Add(f.Text)
                Try
                    If answers.Count = 0 Then Throw New InvalidOperationException("no answer for " & f.Text)
                    answers.Dequeue()(f)
                Catch ex As Exception
                    If answerError Is Nothing Then answerError = ex
                    f.DialogResult = DialogResult.Cancel
                End Try
            End If
        Next
    End Sub

    ''' <summary>The program's main window, shown and loaded, with its root 開始 selected.</summary>
    Public Function NewMain() As HCPEditorMainFrm
        Dim frm As New HCPEditorMainFrm
        frm.Show()
        frm.ListTree.SelectedNode = frm.ListTree.Nodes(0)
        Return frm
    End Function

    ''' <summary>Raises a protected event method of a control, as the control itself does.</summary>
    Public Sub Raise(target As Object, method As String, args As EventArgs)
        target.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, {args})
    End Sub

    Public Function Hcp(n As TreeNode) As HCPObjClass
        Return CType(n.Tag, HCPObjClass)
    End Function

    ''' <summary>The labels of a node's children, in order.</summary>
    Public Function Texts(n As TreeNode) As IEnumerable(Of String)
        Return n.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text)
    End Function
End Module
