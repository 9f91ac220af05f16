' Edits one task held in the Task array: Paths_Load copies its entries into the form's controls,
' and Save_Click checks the max version and writes them back. The caller must fill Task before the
' form loads. Entry 0 is the task's index, 1 the name, 2 the stop flag, 3 the start path, 4 the
' stop path and 5 the max version. Saved tasks go into sett.v and ChangeLabels is called. Settings
' are written with SaveSettings only when RNM.SSet is True.
Imports System.IO

Public Class Paths

  ''' <summary>
  ''' Holds the stop path while the stop box is checked and the text box is blank, so unchecking
  ''' brings the path back.
  ''' </summary>
  Dim txPathStop As String
  Public Task() As String = {"", "", "", "", "", "", ""}

  ''' <summary>
  ''' Returns the chosen .exe path, or the unchanged path if the dialog is cancelled, so callers can
  ''' assign the result without checking it.
  ''' </summary>
  Private Function ChangeProcessPath(ByVal processPath As String, ByVal processName As String)

    Dim openFileDialog As OpenFileDialog = New OpenFileDialog()
    openFileDialog.Title = "Select " & processName
    ' An empty path, as for a new task, has no folder to start in.
    If processPath <> "" Then openFileDialog.InitialDirectory = Path.GetDirectoryName(processPath)
    openFileDialog.Filter = ".exe (*.exe)|*.exe"
    openFileDialog.FilterIndex = 1
    openFileDialog.RestoreDirectory = True

    If openFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
      Return openFileDialog.FileName
    Else
      Return processPath
    End If

  End Function

  Private Sub Paths_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    txName.Text = Task(1)
    txStart.Text = Task(3)

    Try
      ' Entry 2 is a Boolean stored as text; a value that does not convert makes the box checked.
      chStop.Checked = Task(2)
    Catch
      chStop.Checked = True
    End Try

    If RNM.SSet = True Then Save.Text = "Save"

    txStop.Enabled = Not chStop.Checked
    btStop.Enabled = Not chStop.Checked

    If chStop.Checked = True Then
      txStop.Text = ""
    Else
      txStop.Text = Task(4)
    End If

    txMaxVer.Text = Task(5)

    ' Set again here because the CheckedChanged handler may already have run during the assignment
    ' above.
    txPathStop = txStop.Text

    ' For index 100 the name, the stop checkbox and the max version are locked.
    If CInt(Task(0)) = 100 Then
      chStop.Enabled = False
      txName.Enabled = False

      txMaxVer.Enabled = False
      txMaxVer.Text = ""

    End If

  End Sub

  Private Sub chStop_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chStop.CheckedChanged

    If chStop.Checked = True Then
      txPathStop = txStop.Text
    End If

    txStop.Enabled = Not chStop.Checked
    btStop.Enabled = Not chStop.Checked

    If chStop.Checked = True Then
      txStop.Text = ""
    Else
      txStop.Text = txPathStop
    End If

  End Sub

  Private Sub bnStart_Click(sender As System.Object, e As System.EventArgs) Handles bnStart.Click
    txStart.Text = ChangeProcessPath(txStart.Text, txName.Text)
  End Sub

  Private Sub Save_Click(sender As System.Object, e As System.EventArgs) Handles Save.Click

    Dim ver As Int32 = 0

    Try
      ' On a failed conversion ver stays 0, so the range check below rejects it. Index 100 has
      ' none to convert.
      If CInt(Task(0)) < 100 Then ver = txMaxVer.Text
    Catch ex As Exception
      MsgBox(ex.ToString)
    End Try

    ' Accepts 1 to 9, or 2010 to next year; for example, 10 and 2009 are rejected. Index 100 (the
    ' VNC viewer) has no max version.
    If CInt(Task(0)) < 100 And (ver < 1 Or (ver > 9 And ver < 2010) Or ver > DateTime.Now.Year + 1) Then

      MsgBox("Wrong format in Max Version. Allowed formats: 1-9, 2008-" & (DateTime.Now.Year + 1).ToString)

    Else

      ' An empty name is stored as "..." so the task still shows some text.
      If txName.Text <> "" Then Task(1) = txName.Text Else Task(1) = "..."

      Task(2) = chStop.Checked
      Task(3) = txStart.Text
      Task(4) = txStop.Text
      Task(5) = txMaxVer.Text

      ' Index 100 is never stored in AllTasks: it is the VNC viewer's path.
      If CInt(Task(0)) < 100 Then sett.v.AllTasks(Task(0)) = Task Else sett.v.vncPath = Task(3)
      ChangeLabels()

      Dim saveSett As New Settings
      ' When RNM.SSet is False, only sett.v is updated.
      If RNM.SSet = True Then saveSett.SaveSettings("local")

      Close()

    End If

  End Sub

  Private Sub btStop_Click(sender As System.Object, e As System.EventArgs) Handles btStop.Click
    txStop.Text = ChangeProcessPath(txStop.Text, txName.Text)
  End Sub

  ''' <summary>
  ''' Nothing is written back to Task or sett.v.
  ''' </summary>
  Private Sub Cancel_Click(sender As System.Object, e As System.EventArgs) Handles Cancel.Click
    Close()
    Dispose()
  End Sub

  Private Sub Paths_Close(sender As System.Object, e As System.EventArgs) Handles Me.FormClosed
    Dispose()
  End Sub

End Class
