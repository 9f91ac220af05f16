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
    ''' <summary>The dialogs that RNM's start opened.</summary>
    Public StartDialogs As List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    Public OnForm As Action(Of Form) = Sub(f) f.Close()
    ''' <summary>What OnForm threw; the dialog is closed and Answering throws it again.</summary>
    Public FormError As Exception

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
                If Main.Visible Then Exit Sub
                Main.Show()
                StartDialogs = Nothing
            End Sub)
        If StartDialogs IsNot Nothing Then Exit Sub
        ' Unlicensed, the start ends with the Licence dialog; its notice follows at once.
        Dim until As Date = Date.UtcNow.AddSeconds(20)
        Dim shown As Boolean = False
        Do Until shown Or Date.UtcNow > until
            Thread.Sleep(200)
            Run(Sub() shown = Dialogs.Any(Function(d) d.StartsWith("RNM - Licence")))
        Loop
        Thread.Sleep(1500)
        Run(Sub() StartDialogs = Dialogs.ToList)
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
        ' Message boxes go first: a dialog under one waits until it is answered. The other
        ' dialogs' actions run after this tick, so that a message box they open is answered too.
        ' A dialog that is shown again (RNM keeps its settings window) is answered again.
        handled.RemoveWhere(Function(f) Not f.Visible)
        Dim open = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible AndAlso Not handled.Contains(f)).ToList
        Dim boxes = open.Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList
        For Each f In If(boxes.Count > 0, boxes, open)
            handled.Add(f)
            Dialogs.Add(f.Text & ": " & String.Join(" ", Texts(f)))
            Dim onThis = OnForm
            If boxes.Count > 0 Then
                f.DialogResult = Answer
            Else
                f.BeginInvoke(Sub()
                                  Try
                                      onThis(f)
                                  Catch ex As Exception
                                      FormError = ex
                                      f.Close()
                                  Finally
                                      handled.Remove(f)
                                  End Try
                              End Sub)
            End If
        Next
    End Sub

    ' A control's text and its children's; a message box's message is a field of it.
    Public Function Texts(c As Control) As IEnumerable(Of String)
        Dim message = c.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Dim own As String = If(message Is Nothing, c.Text, CStr(message.GetValue(c)))
        Return {own}.Concat(c.Controls.Cast(Of Control).SelectMany(Function(x) Texts(x)))
    End Function
End Module

''' <summary>Helpers shared by the tests: the stand-ins' log, waiting, node selection.</summary>
Public Module Helpers

    Public ReadOnly Property StubLog As String
        Get
            Return Path.Combine(Environment.GetEnvironmentVariable("RNM_STUB_LOG"), "stubs.log")
        End Get
    End Property

    ''' <summary>The stand-ins' log lines written while action ran.</summary>
    Public Function Logged(action As Action) As List(Of String)
        Dim before As Integer = If(File.Exists(StubLog), File.ReadAllLines(StubLog).Length, 0)
        action()
        Threading.Thread.Sleep(700) ' Shell starts the stand-ins without waiting for them.
        Return If(File.Exists(StubLog), File.ReadAllLines(StubLog).Skip(before).ToList, New List(Of String))
    End Function

    Public Function WaitFor(condition As Func(Of Boolean), seconds As Integer) As Boolean
        Dim until As Date = Date.UtcNow.AddSeconds(seconds)
        Do
            Dim ok As Boolean
            UI.Run(Sub() ok = condition())
            If ok Then Return True
            Threading.Thread.Sleep(250)
        Loop While Date.UtcNow < until
        Return False
    End Function

    ''' <summary>Sets the node list and rebuilds the grid, with the given rows selected.</summary>
    Public Sub UseNodes(nodes As String(), ParamArray selected As Integer())
        StopPoll()
        sett.v.Nodes.Clear()
        sett.v.Nodes.AddRange(nodes)
        LV_Func.ChangeLabels()
        UI.Main.dg.ClearSelection()
        For Each i In selected
            UI.Main.dg.Rows(i).Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Stops RNM's status poll and waits on the UI thread until a running one has ended, so that
    ''' a rebuilt grid can't clear NodeTags under it. ChangeLabels turns the poll on again.
    ''' </summary>
    Public Sub StopPoll()
        UI.Main.TimerIN.Stop()
        Do While UI.Main.bgWorkerIn.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "rnm-test-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Runs action with message boxes answered by answer, other dialogs by onForm.</summary>
    Public Sub Answering(answer As DialogResult, onForm As Action(Of Form), action As Action)
        UI.Answer = answer
        If onForm IsNot Nothing Then UI.OnForm = onForm
        Try
            UI.FormError = Nothing
            UI.Run(action)
            If UI.FormError IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(UI.FormError).Throw()
        Finally
            UI.Answer = DialogResult.OK
            UI.OnForm = Sub(f) f.Close()
        End Try
    End Sub

End Module
