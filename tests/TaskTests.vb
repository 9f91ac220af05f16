''' <summary>
''' Tests the task buttons and what they send: TaskKill and schtasks lines with Windows tools, and
''' encrypted command files in the exchange folder with the server method. It also covers the
''' right-click task menu with its Paths form, and the DR settings dialog, which edits vray_dr.cfg
''' and sends the node list. Buttons are found by their Tag, which holds the task index, and each
''' enabled task has them in Start, Stop, DR order.
''' </summary>
Public Class TaskTests

    Private Function TaskButtons(ix As Integer) As List(Of Button)
        ' The buttons whose Tag equals ix, in the order taskButtons holds them.
        Return UI.Main.taskButtons.Cast(Of Button).Where(Function(b) CInt(b.Tag) = ix).ToList
    End Function

    <Fact>
    Public Sub TaskButtons_EachEnabledTaskHasStartStopAndDRSettings()
        UI.OpenMain()
        UI.Run(Sub()
                   For ix = 0 To sett.v.AllTasks.Count - 1
                       Dim enabled As Boolean = sett.v.AllTasks(ix)(6) = "true"
                       ' Enabled tasks must have three buttons, and disabled tasks none.
                       Assert.Equal(If(enabled, 3, 0), TaskButtons(ix).Count)
                   Next
                   Assert.Equal(sett.v.AllTasks(0)(1) & " - Start", UI.Main.ToolTip1.GetToolTip(TaskButtons(0)(0)))
               End Sub)
    End Sub

    <Fact>
    Public Sub StartAndStop_WindowsTools_RunTaskKillAndSchtasksForEachSelectedNode()
        UI.OpenMain()
        Dim lines As List(Of String) = Nothing
        UI.Run(Sub()
                   sett.v.remMethod = 0 : sett.v.user = "admin" : sett.v.pass = "pw" : sett.v.netDelay = 0
                   ' Rows 1 and 2, the two remote nodes, are selected.
                   UseNodes({"localhost", "node7", "node8"}, 1, 2)
                   lines = Logged(Sub() TaskButtons(0)(0).PerformClick())
               End Sub)
        ' Start must produce one TaskKill line for each of the two nodes, besides the schtasks
        ' create and run lines for pm_RNM_01.
        Assert.Equal(2, lines.Where(Function(l) l.StartsWith("TaskKill.exe /s node")).Count)
        Assert.Contains(lines, Function(l) l.StartsWith("schtasks.exe /create /s node8 /u admin /p pw /TN pm_RNM_01 /TR ") And l.Contains("\3ds Max 2014\vrayspawner2014.exe"))
        Assert.Contains("schtasks.exe /run /s node7 /u admin /p pw /I /TN pm_RNM_01", lines)
        UI.Run(Sub() lines = Logged(Sub() TaskButtons(0)(1).PerformClick()))
        ' Stop kills the process tree by image name, with a trailing wildcard, on each selected
        ' node.
        Assert.Equivalent({"TaskKill.exe /s node7 /u admin /p pw /T /F /IM vrayspawner2014*", "TaskKill.exe /s node8 /u admin /p pw /T /F /IM vrayspawner2014*"}, lines)
        ' The local node takes no credentials.
        UI.Run(Sub()
                   ' Only the local row is selected, so its TaskKill line has no /s, /u or /p.
                   UseNodes({"localhost", "node7", "node8"}, 0)
                   lines = Logged(Sub() TaskButtons(0)(0).PerformClick())
               End Sub)
        Assert.Contains("TaskKill.exe /T /F /IM vrayspawner2014*", lines)
    End Sub

    <Fact>
    Public Sub StartAndStop_RNMServer_WriteACommandFileForTheNode()
        UI.OpenMain()
        Dim exch As String = NewFolder()
        Dim files As String() = Nothing
        UI.Run(Sub()
                   sett.v.remMethod = 2 : sett.v.exchPath = exch
                   ' An empty .rns file for node7 lets the command be written under rnm\node7.
                   File.WriteAllText(Path.Combine(exch, "10.0.0.7^node7.rns"), "")
                   UseNodes({"node7"}, 0)
                   ' Task 4's Stop button, with remote method 2.
                   TaskButtons(4)(1).PerformClick()
                   files = Directory.GetFiles(Path.Combine(exch, "rnm", "node7"), "*.rnm")
               End Sub)
        ' Exactly one command file is expected. Decrypted with the command files' key, it holds
        ' one sender|command|task|param line, which the server splits on | to remove the named
        ' process.
        Assert.Single(files)
        ' Octane stops through its own program, so the stop names that process.
        Assert.Equal(RNM.strHostName & "|stop|Octane|octane_slave_daemon|", EncDecFiles.Decrypt(files(0), "ab!jg?df"))
    End Sub

    <Fact>
    Public Sub RightClick_OpensTheTaskMenu_ChangePathsRenamesTheColumnAndButtons()
        UI.OpenMain()
        UI.Run(Sub()
                   UseNodes({"localhost", "node7"})
                   Dim b = TaskButtons(1)(2)
                   ' Builds the menu directly for task 1, as a right click on the button would.
                   UI.Main.RegisterContextMenu(b, New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0), 1)
                   Assert.Same(UI.Main.cntxtMenu, b.ContextMenu)
                   Assert.Equal({"Change Paths", "VRaySpawner Settings"}, b.ContextMenu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
                   ' The DR item needs a node selected in the grid.
                   Assert.False(b.ContextMenu.MenuItems(1).Enabled)
                   UI.Main.dg.Rows(1).Selected = True
                   UI.Main.RegisterContextMenu(b, New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0), 1)
                   ' After row 1 is selected and the menu is rebuilt, the DR item must be enabled.
                   Assert.True(b.ContextMenu.MenuItems(1).Enabled)
               End Sub)
        Dim paths As Form = Nothing
        Answering(DialogResult.OK, Sub(f)
                                       paths = f
                                       ' Save must rename the task's grid column and button
                                       ' tooltips and store the version at index 5 of the task
                                       ' array.
                                       f.Controls("txName").Text = "VRay Next"
                                       f.Controls("txMaxVer").Text = "2020"
                                       StopPoll()
                                       CType(f.Controls("Save"), Button).PerformClick()
                                   End Sub,
                  Sub() UI.Main.cntxtMenu.MenuItems(0).PerformClick())
        Assert.Equal("Paths", paths.GetType.Name)
        UI.Run(Sub()
                   Assert.Equal("VRay Next", UI.Main.dg.Columns("task_1").HeaderText)
                   Assert.Equal("VRay Next - Stop", UI.Main.ToolTip1.GetToolTip(TaskButtons(1)(1)))
                   Assert.Equal("2020", sett.v.AllTasks(1)(5))
               End Sub)
    End Sub

    <Fact>
    Public Sub Paths_Save_RejectsAMaxVersionOutOfRange()
        UI.OpenMain()
        Dim before As String = Nothing
        UI.Run(Sub() before = sett.v.AllTasks(2)(1))
        Answering(DialogResult.OK, Sub(f)
                                       f.Controls("txName").Text = "Renamed"
                                       ' With 2009 as the version, Save must refuse with a message
                                       ' and leave the task's name unchanged.
                                       f.Controls("txMaxVer").Text = "2009"
                                       CType(f.Controls("Save"), Button).PerformClick()
                                       f.Close()
                                   End Sub,
                  Sub()
                      ' TaskIx selects which task the menu item edits.
                      UI.Main.TaskIx = 2
                      UI.Main.cntxtMenu.MenuItems(0).PerformClick()
                  End Sub)
        Assert.Contains(UI.Dialogs, Function(d) d.Contains("Wrong format in Max Version"))
        UI.Run(Sub() Assert.Equal(before, sett.v.AllTasks(2)(1)))
    End Sub

    <Fact>
    Public Sub DRSettings_EnableSelected_WritesLocalConfigAndSendsTheNodeList()
        UI.OpenMain()
        Dim exch As String = NewFolder()
        ' vray_dr.cfg lives in a per-user plugcfg folder named from the version at index 5 of task
        ' 1. The test creates it with both nodes enabled.
        Dim plugcfg As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Autodesk", "3dsMax", sett.v.AllTasks(1)(5) & " - 64bit", "ENU", "en-US", "plugcfg")
        Directory.CreateDirectory(plugcfg)
        ' Each line is a node name, a 0 or 1 flag and a number. Only the flag is expected to
        ' change.
        File.WriteAllLines(Path.Combine(plugcfg, "vray_dr.cfg"), {"node8 1 20204", "node9 1 20204"})
        Dim dialog As Form = Nothing
        Answering(DialogResult.OK, Sub(f)
                                       dialog = f
                                       Dim list = CType(f.Controls("List_Nodes"), ListBox)
                                       list.ClearSelected()
                                       ' Only node9 is selected, so Button1 must set node8's flag
                                       ' to 0 and keep node9's at 1.
                                       list.SetSelected(list.Items.IndexOf("node9"), True)
                                       CType(f.Controls("Button1"), Button).PerformClick()
                                       f.Close()
                                   End Sub,
                  Sub()
                      sett.v.remMethod = 2 : sett.v.exchPath = exch
                      File.WriteAllText(Path.Combine(exch, "10.0.0.9^node9.rns"), "")
                      ' localhost and node9 are selected in the grid, and the DR list leaves the
                      ' local node out.
                      UseNodes({"localhost", "node9", "node8"}, 0, 1)
                      UI.Main.taskButtons.Cast(Of Button).First(Function(b) CInt(b.Tag) = 1 And b.Name.StartsWith("bn_DR")).PerformClick()
                  End Sub)
        Assert.Equal(sett.v.AllTasks(1)(1), dialog.Text)
        Assert.Equal({"node8 0 20204", "node9 1 20204"}, File.ReadAllLines(Path.Combine(plugcfg, "vray_dr.cfg")))
        Dim sent = Directory.GetFiles(Path.Combine(exch, "rnm", "node9"), "*.rnm")
        ' The command must end with task 1's process and version and the selected nodes. Only
        ' node9 is selected, so no ^ separator appears.
        Assert.EndsWith("|change_DR_settings||vrayspawner2016|" & sett.v.AllTasks(1)(5) & "|node9", EncDecFiles.Decrypt(sent.Single, "ab!jg?df"))
    End Sub

    <Fact>
    Public Sub DRSettings_WithWindowsTools_OnlyExplainsTheServerMethod()
        UI.OpenMain()
        Dim opened As Boolean = False
        Answering(DialogResult.OK, Sub(f)
                                       opened = True
                                       f.Close()
                                   End Sub,
                  Sub()
                      ' With the Windows tools method, the DR dialog must not open, and a message
                      ' must say that the RNM Server method is needed.
                      sett.v.remMethod = 0
                      UseNodes({"node7"}, 0)
                      UI.Main.taskButtons.Cast(Of Button).First(Function(b) b.Name.StartsWith("bn_DR")).PerformClick()
                  End Sub)
        Assert.False(opened)
        Assert.Contains(UI.Dialogs, Function(d) d.Contains("This function works only with RNM Server method"))
    End Sub

End Class
