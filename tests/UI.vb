Imports System.Threading

''' <summary>
''' Runs test code on one UI thread, where RNM's default instance (My.Forms.RNM, one per thread)
''' lives as in the program, and answers the modal dialogs that the code opens: a message box gets
''' Answer, any other form goes to OnForm. Each dialog's title and texts are kept in Dialogs.
''' </summary>
Public Module UI
    Private invoker As Control
    Private ReadOnly handled As New HashSet(Of Form)
    Public ReadOnly Dialogs As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    Public OnForm As Action(Of Form) = Sub(f) f.Close()

    Public ReadOnly Property Main As RNM
        Get
            Return SolnoLin.My.MyProject.Forms.RNM
        End Get
    End Property

    ''' <summary>Runs action on the UI thread and waits for it; its exception is the test's.</summary>
    Public Sub Run(action As Action)
        If invoker Is Nothing Then Start()
        Dim err As Exception = Nothing
        invoker.Invoke(Sub()
                           Try
                               action()
                           Catch ex As Exception
                               err = ex
                           End Try
                       End Sub)
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>Opens RNM once, as the program does, and answers its start-up dialogs.</summary>
    Public Sub OpenMain()
        Run(Sub()
                If Not Main.Visible Then Main.Show()
            End Sub)
        Thread.Sleep(1500)
    End Sub

    Private Sub Start()
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                invoker = New Control
                                invoker.CreateControl()
                                Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
                                AddHandler timer.Tick, AddressOf CloseDialogs
                                timer.Start()
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
    End Sub

    Private Sub CloseDialogs(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not f.Modal OrElse handled.Contains(f) OrElse Not f.Visible Then Continue For
            handled.Add(f)
            Dialogs.Add(f.Text & ": " & String.Join(" ", Texts(f)))
            If f.GetType.Name = "MessageBoxForm" Then f.DialogResult = Answer Else OnForm(f)
        Next
    End Sub

    Public Function Texts(c As Control) As IEnumerable(Of String)
        Return {c.Text}.Concat(c.Controls.Cast(Of Control).SelectMany(Function(x) Texts(x)))
    End Function
End Module
