''' <summary>
''' Drives the VNC viewer control by raising its mouse-up directly. A right click opens the paths
''' dialog, which saves the viewer path, and a left click runs the viewer once per selected node.
''' When the path does not exist, a left click shows a message box instead.
''' </summary>
Public Class VncTests

    Private Sub MouseUpOnVnc(button As MouseButtons)
        ' OnMouseUp is protected on Control, so reflection raises the MouseUp that the control's
        ' handlers listen to, as a click at (5, 5) would.
        Dim onMouseUp = GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        onMouseUp.Invoke(UI.Main.VNC_Viewer, {New MouseEventArgs(button, 1, 5, 5, 0)})
    End Sub

    <Fact>
    Public Sub Vnc_RightClickSetsTheViewerPath_LeftClickOpensOneViewerPerSelectedNode()
        UI.OpenMain()
        Dim viewer As String = Path.Combine(Path.GetDirectoryName(GetType(VncTests).Assembly.Location), "..", "..", "..", "..", "stubs", "programs", "vncviewer.exe")
        Answering(DialogResult.OK, Sub(f)
                                       ' The browse button's file dialog is closed unanswered.
                                       If f.GetType.Name <> "Paths" Then f.Close() : Return
                                       Assert.Equal("", f.Controls("txMaxVer").Text)
                                       ' Browsing from an empty path opens the file dialog.
                                       f.Controls("txStart").Text = ""
                                       CType(f.Controls("bnStart"), Button).PerformClick()
                                       Assert.Contains(UI.Dialogs, Function(d) d.StartsWith("Select VNC Viewer"))
                                       f.Controls("txStart").Text = viewer
                                       StopPoll()
                                       CType(f.Controls("Save"), Button).PerformClick()
                                   End Sub, Sub() MouseUpOnVnc(MouseButtons.Right))
        Dim lines As List(Of String) = Nothing
        UI.Run(Sub()
                   Assert.Equal(viewer, sett.v.vncPath)
                   UseNodes({"localhost", "node7", "node8"}, 1, 2)
                   ' Rows 1 and 2 are selected, so row 0's localhost gets no viewer, and
                   ' Equivalent ignores the order of the two lines.
                   lines = Logged(Sub() MouseUpOnVnc(MouseButtons.Left))
               End Sub)
        Assert.Equivalent({"vncviewer.exe node7", "vncviewer.exe node8"}, lines)
    End Sub

    <Fact>
    Public Sub Vnc_WithAWrongPath_SaysSo()
        UI.OpenMain()
        UI.Run(Sub()
                   sett.v.vncPath = "/no/such/viewer"
                   MouseUpOnVnc(MouseButtons.Left)
               End Sub)
        ' Run returns only after the click's handling ends, and the dialog timer records a message
        ' box as it answers it with OK.
        Assert.Contains(UI.Dialogs, Function(d) d.Contains("VNC viewer path is not correct..."))
    End Sub

End Class
