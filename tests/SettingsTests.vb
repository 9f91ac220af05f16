''' <summary>
''' Tests the settings window sWin and the Settings class: applying the method, exchange path and
''' nodes, showing the current values on each open, and writing the local ini and its copy in the
''' exchange folder. It also checks that loading needs a licence and that RNMServer.ini is written
''' for the server. Most tests drive sWin inside Answering, then read back sett.v or an ini file
''' through IniFile.
''' </summary>
Public Class SettingsTests

    Private Function Dialog() As sWin
        Return UI.Main.settDialog
    End Function

    <Fact>
    Public Sub SettingsWindow_AppliesMethodExchangeAndNodes_KeepsAtMostTheLicensedNodes()
        UI.OpenMain()
        Dim exch As String = NewFolder()
        Answering(DialogResult.OK, Sub(f)
                                       Dim w = CType(f, sWin)
                                       w.TabControl1.SelectedIndex = 0
                                       w.rb_Method2.Checked = True
                                       w.tx_ExchPath.Text = exch
                                       ' Four names with a blank line among them. Only three are
                                       ' kept: the blank line is skipped and node4 is dropped,
                                       ' matching the three nodes StartTests expects without a
                                       ' licence.
                                       w.tx_Nodes.Lines = {"node1", "node2", "", "node3", "node4"}
                                       StopPoll()
                                       w.bn_Apply.PerformClick()
                                       f.Close()
                                   End Sub, Sub() UI.Main.bn_Settings.PerformClick())
        UI.Run(Sub()
                   Assert.Equal(2, sett.v.remMethod)
                   Assert.Equal(exch, sett.v.exchPath)
                   ' The stored list and the list getNodes returns must match.
                   Assert.Equal({"node1", "node2", "node3"}, sett.v.Nodes)
                   Assert.Equal({"node1", "node2", "node3"}, RemoteFunctions.getNodes())
                   ' Commands now go to the exchange folder, by node name.
                   File.WriteAllText(Path.Combine(exch, "10.0.0.2^node2.rns"), "")
                   UI.Main.dg.Rows(1).Selected = True
                   ' With row 1 selected, pressing this task button must leave exactly one .rnm
                   ' file for node2.
                   UI.Main.taskButtons(1).PerformClick()
                   Assert.Single(Directory.GetFiles(Path.Combine(exch, "rnm", "node2"), "*.rnm"))
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingsWindow_ShowsTheCurrentValuesEachTimeItOpens()
        UI.OpenMain()
        Dim shown As String() = Nothing
        UI.Run(Sub()
                   ' Values set straight in sett.v, including settTabIx 1, must appear in the
                   ' dialog the next time it opens.
                   sett.v.remMethod = 0 : sett.v.user = "render" : sett.v.netDelay = 3 : sett.v.settTabIx = 1
                   UseNodes({"nodeA", "nodeB"})
               End Sub)
        Answering(DialogResult.OK, Sub(f)
                                       Dim w = CType(f, sWin)
                                       shown = {w.rb_Method0.Checked.ToString, w.tx_User.Text, w.nm_NetDelay.Value.ToString, String.Join(",", w.tx_Nodes.Lines), w.TabControl1.SelectedIndex.ToString}
                                       f.Close()
                                   End Sub, Sub() UI.Main.bn_Settings.PerformClick())
        Assert.Equal({"True", "render", "3", "nodeA,nodeB", "1"}, shown)
    End Sub

    <Fact>
    Public Sub SaveSettings_WritesTheIniFile_AndSaveOnCloseTheWindowSize()
        UI.OpenMain()
        Dim exch As String = NewFolder()
        ' Path of the local ini file, read back after saving.
        Dim ini As String = New Settings().RNMiniFile()
        UI.Run(Sub()
                   ' savePass False must leave the Password key empty even though pass is set.
                   sett.v.exchPath = exch : sett.v.remMethod = 1 : sett.v.user = "render" : sett.v.pass = "secret" : sett.v.savePass = False
                   ' Four nodes are stored, yet count is expected as 3 with key 4 empty, so saving
                   ' also keeps at most three.
                   sett.v.Nodes.Clear() : sett.v.Nodes.AddRange({"n1", "n2", "n3", "n4"})
                   ' Saving with "net" must also write RNMSettings.ini into the exchange folder.
                   Call New Settings().SaveSettings("net")
                   ' SaveOnClose is expected to add the main window width as mWinW.
                   Call New Settings().SaveOnClose()
               End Sub)
        Dim saved As New IniFile(ini)
        Assert.Equal(exch, saved.GetString("Settings", "exchPath", ""))
        Assert.Equal(1, saved.GetInteger("Settings", "Remote Method", -1))
        Assert.Equal("render", saved.GetString("Settings", "User", ""))
        Assert.Equal("", saved.GetString("Settings", "Password", "x"))
        Assert.Equal(3, saved.GetInteger("Nodes", "count", 0))
        Assert.Equal("", saved.GetString("Nodes", "4", ""))
        ' Task 4's array entry at index 4 must be saved under Paths4 as Stop.
        Assert.Equal(sett.v.AllTasks(4)(4), saved.GetString("Paths4", "Stop", ""))
        ' SavedByUser must hold the host name of the machine that saved.
        Assert.Equal(RNM.strHostName, saved.GetString("SettingsNet", "SavedByUser", ""))
        Assert.True(File.Exists(Path.Combine(exch, "RNMSettings.ini")))
        UI.Run(Sub() Assert.Equal(UI.Main.Width, saved.GetInteger("Main", "mWinW", 0)))
    End Sub

    <Fact>
    Public Sub SaveSettings_ToTheNetWithoutTheExchangeFolder_SaysSo()
        UI.OpenMain()
        UI.Run(Sub()
                   sett.v.exchPath = Path.Combine(Path.GetTempPath(), "no-such-exchange")
                   Call New Settings().SaveSettings("net")
               End Sub)
        Assert.Contains(UI.Dialogs, Function(d) d.Contains("Exchange network path is not accesable now or not set correctly."))
    End Sub

    <Fact>
    Public Sub LoadSettings_WithoutALicence_ReadsNothing()
        UI.OpenMain()
        Dim ini As String = New Settings().RNMiniFile()
        UI.Run(Sub()
                   sett.v.exchPath = "kept"
                   ' The local save writes an ini file that LoadSettings must then ignore without
                   ' a licence: the ExchPath written into the file must not replace "kept", and
                   ' SSet must stay False.
                   Call New Settings().SaveSettings("local")
                   Call New IniFile(ini).WriteString("Settings", "ExchPath", "from the file")
                   Call New Settings().LoadSettings()
                   Assert.Equal("kept", sett.v.exchPath)
                   Assert.False(UI.Main.SSet)
               End Sub)
    End Sub

    <Fact>
    Public Sub RNMServerSettings_AreWrittenToTheExchangeFolder()
        UI.OpenMain()
        Dim exch As String = NewFolder()
        Answering(DialogResult.OK, Sub(f)
                                       Dim w = CType(f, sWin)
                                       ' Tab 1 holds the RNM Server options. The override box is
                                       ' checked before the intervals and Always on Top are set.
                                       w.TabControl1.SelectedIndex = 1
                                       w.RNMS_OV_Settings.Checked = True
                                       w.RNMS_everyIN.Value = 4
                                       w.RNMS_everyOUT.Value = 9
                                       w.RNMS_AlwaysOnTop.Checked = True
                                       w.bn_RNMS_Save.PerformClick()
                                       f.Close()
                                   End Sub, Sub()
                                                sett.v.exchPath = exch
                                                UI.Main.bn_Settings.PerformClick()
                                            End Sub)
        ' RNMServer.ini in the exchange folder is the file from which the server reads Check every
        ' and Save every.
        Dim written As New IniFile(Path.Combine(exch, "RNMServer.ini"))
        Assert.Equal(4, written.GetInteger("Settings", "Check every", 0))
        Assert.Equal(9, written.GetInteger("Settings", "Save every", 0))
        Assert.True(written.GetBoolean("Settings", "Always on Top", False))
        ' The exchange path must not be copied into RNMServer.ini.
        Assert.Equal("", written.GetString("Settings", "ExchPath", ""))
    End Sub

End Class
