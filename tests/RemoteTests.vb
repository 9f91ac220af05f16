''' <summary>
''' Checks the command lines RNM produces for remote desktop, restart and shutdown, collected with
''' Logged, and that the exchange-folder method sends nothing when its folder is missing. With
''' Windows tools, commands are expected for each selected remote node, and none for the local node.
''' </summary>
Public Class RemoteTests

    <Fact>
    Public Sub RemoteDesktop_OpensMstscForEachRemoteNode_AndStopsWithTscon()
        UI.OpenMain()
        Dim lines As List(Of String) = Nothing
        UI.Run(Sub()
                   sett.v.user = "admin" : sett.v.pass = "pw" : sett.v.netDelay = 0
                   ' All three rows are selected, yet only node7 and node8 get an mstsc line, so
                   ' the local node is skipped.
                   UseNodes({"localhost", "node7", "node8"}, 0, 1, 2)
                   lines = Logged(Sub() UI.Main.Start_RemoteDesktop.PerformClick())
               End Sub)
        Assert.Equivalent({"mstsc.exe /v: node7", "mstsc.exe /v: node8"}, lines)
        UI.Run(Sub() lines = Logged(Sub() UI.Main.RDP_stop.PerformClick()))
        ' Six lines in all for the two remote nodes. One of them schedules tscon to move session
        ' RDP-Tcp#0 to the console.
        Assert.Equal(6, lines.Count)
        Assert.Contains(lines, Function(l) l.StartsWith("schtasks.exe /create /s node8 /u admin /p pw /TN pm_RNM_01 /TR %windir%\System32\tscon.exe RDP-Tcp#0 /dest:console"))
        Assert.DoesNotContain(lines, Function(l) l.Contains("localhost"))
    End Sub

    <Fact>
    Public Sub RestartAndShutdown_WindowsTools_SendNetUseAndShutdownAfterYes_NothingAfterNo()
        UI.OpenMain()
        Dim lines As List(Of String) = Nothing
        Answering(DialogResult.Yes, Nothing, Sub()
                                                 sett.v.remMethod = 0 : sett.v.user = "admin" : sett.v.pass = "pw"
                                                 ' Only row 1, node8, is selected.
                                                 UseNodes({"node7", "node8"}, 1)
                                                 lines = Logged(Sub()
                                                                    UI.Main.bn_RestartNode.PerformClick()
                                                                    UI.Main.bn_ShutdownNode.PerformClick()
                                                                End Sub)
                                             End Sub)
        ' Restart and shutdown each first open an IPC$ connection with the stored user and
        ' password. They then call shutdown.exe with /r or /s and a three-second delay.
        Assert.Equivalent({"NET USE \\node8\IPC$ pw /USER:admin", "shutdown.exe /r /m node8 /t 3", "NET USE \\node8\IPC$ pw /USER:admin", "shutdown.exe /s /m node8 /t 3"}, lines)
        ' Answering No to the confirmation must stop both actions before any command line is
        ' produced.
        Answering(DialogResult.No, Nothing, Sub() lines = Logged(Sub()
                                                                      UI.Main.bn_RestartNode.PerformClick()
                                                                      UI.Main.bn_ShutdownNode.PerformClick()
                                                                  End Sub))
        Assert.Empty(lines)
    End Sub

    <Fact>
    Public Sub Commands_ThroughTheServer_WithoutTheExchangeFolder_SendNothing()
        UI.OpenMain()
        Answering(DialogResult.Yes, Nothing, Sub()
                                                 ' A path that does not exist. The test also checks
                                                 ' that pressing Restart does not create it.
                                                 sett.v.remMethod = 1 : sett.v.exchPath = Path.Combine(Path.GetTempPath(), "no-such-exchange")
                                                 UseNodes({"node7"}, 0)
                                                 UI.Main.bn_RestartNode.PerformClick()
                                             End Sub)
        Assert.Contains(UI.Dialogs, Function(d) d.Contains("Exchange network path is not accesable now"))
        Assert.False(Directory.Exists(sett.v.exchPath))
    End Sub

End Class
