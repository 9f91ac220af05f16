''' <summary>
''' Node status and task states read from the RNM Server stand-in's status file, and the commands
''' it receives through the exchange folder.
''' </summary>
Public Class NodeStatusTests

    ''' <summary>Starts the RNM Server stand-in on exch, checking and saving every second.</summary>
    Private Function StartServer(exch As String) As Process
        ' Both intervals are set to one second, the lowest value the server accepts, so the status
        ' file and the command files are handled about once a second.
        File.WriteAllLines(Path.Combine(exch, "RNMServer.ini"), {"[Settings]", "Check every=1", "Save every=1"})
        ' Runs the server program named in RNM_SERVER under mono, with the exchange folder as its
        ' one argument. Both are quoted for paths with spaces. The server loops forever, so the
        ' caller must Kill it.
        Return Process.Start(New ProcessStartInfo("mono", """" & Environment.GetEnvironmentVariable("RNM_SERVER") & """ """ & exch & """") With {.UseShellExecute = False})
    End Function

    Private Function Cell(row As Integer, column As String) As String
        Return CStr(UI.Main.dg.Rows(row).Cells(column).Value)
    End Function

    <Fact>
    Public Sub Status_ShowsTheServersNodeOnWithItsTasks_AndFallsBackWhenItStops()
        UI.OpenMain()
        Dim exch As String = NewFolder()
        Dim server = StartServer(exch)
        Try
            UI.Run(Sub()
                       ' Method 1 is one of the two remote methods that talk to the server through
                       ' the exchange folder.
                       sett.v.remMethod = 1 : sett.v.exchPath = exch
                       ' The list view, when it is the list type, shows the status too.
                       RNM.ListType = "lv"
                       UseNodes({"localhost"})
                   End Sub)
            ' The result is kept and asserted only after the grid is set up again, so the dg setup
            ' runs even when this wait fails.
            Dim listViewOn As Boolean = WaitFor(Function() UI.Main.lv.Items(0).SubItems(1).Text = "On", 20)
            UI.Run(Sub()
                       RNM.ListType = "dg"
                       ' The server writes one status file named by this machine's IP and host
                       ' name. localhost and strHostName should therefore both show On, while
                       ' node7 has no file.
                       UseNodes({"localhost", RNM.strHostName, "node7"}, 0)
                   End Sub)
            Assert.True(listViewOn)
            Assert.True(WaitFor(Function() Cell(0, "Column2") = "On" And Cell(1, "Column2") = "On", 20))
            UI.Run(Sub()
                       Assert.EndsWith(" %", Cell(0, "Column3"))
                       ' RAM shows as used of total GB, built from the uram and tram values, which
                       ' the server writes with one decimal. The cell's Tag must hold a positive
                       ' number.
                       Assert.Matches("^[0-9.]+ of [0-9.]+GB$", Cell(0, "Column4"))
                       Assert.True(CInt(UI.Main.dg.Rows(0).Cells("Column4").Tag) > 0)
                       Assert.NotEqual("On", Cell(2, "Column2"))
                       ' The first button tagged 3 is task 3's Start. The server adds the started
                       ' process to its list, which comes back in the status file as Running.
                       UI.Main.taskButtons.Cast(Of Button).First(Function(b) CInt(b.Tag) = 3).PerformClick()
                   End Sub)
            Assert.True(WaitFor(Function() Cell(0, "task_3") = "Running", 20))
            ' The second button tagged 3 is Stop. The server removes the process by name, so the
            ' cell must fall back to -.
            UI.Run(Sub() UI.Main.taskButtons.Cast(Of Button).Where(Function(b) CInt(b.Tag) = 3).ElementAt(1).PerformClick())
            Assert.True(WaitFor(Function() Cell(0, "task_3") = "-", 20))
        Finally
            server.Kill()
        End Try
        ' After Kill the status file is no longer rewritten, and the node's On state must fall
        ' back to -.
        Assert.True(WaitFor(Function() Cell(0, "Column2") = "-", 20))
    End Sub

    <Fact>
    Public Sub RestartShutdownAndDRSettings_ReachTheServersLog()
        UI.OpenMain()
        Dim exch As String = NewFolder()
        Dim log As String = Path.Combine(Environment.GetEnvironmentVariable("RNM_STUB_LOG"), "rnmserver.log")
        Dim server = StartServer(exch)
        Try
            Answering(DialogResult.Yes, Nothing, Sub()
                                                     sett.v.remMethod = 2 : sett.v.exchPath = exch
                                                     UseNodes({"localhost"}, 0)
                                                 End Sub)
            ' Exactly one .rns file in exch shows that the server is up before any command is
            ' sent.
            Assert.True(WaitFor(Function() Directory.GetFiles(exch, "*.rns").Length = 1, 20))
            Answering(DialogResult.Yes, Nothing, Sub()
                                                     UI.Main.bn_RestartNode.PerformClick()
                                                     UI.Main.bn_ShutdownNode.PerformClick()
                                                     ' TaskIx 0 picks the task whose DR settings are
                                                     ' sent. Its process and version appear as
                                                     ' vrayspawner2014|2014 in the logged line.
                                                     UI.Main.TaskIx = 0
                                                     RemoteFunctions.SetDRSettings(New List(Of String) From {"node8", "node9"})
                                                 End Sub)
            ' The server logs every command line it reads, so the full sender|command|task|param
            ' line can be found there, with the DR node list joined by ^.
            Assert.True(WaitFor(Function() File.Exists(log) AndAlso File.ReadAllText(log).Contains("|change_DR_settings||vrayspawner2014|2014|node8^node9"), 20))
            Dim text As String = File.ReadAllText(log)
            ' Restart and shutdown carry a single space in both their task field and their
            ' parameter field.
            Assert.Contains("|restart| | |", text)
            Assert.Contains("|shutdown| | |", text)
        Finally
            server.Kill()
        End Try
    End Sub

End Class
