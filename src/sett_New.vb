' Keeps the shared settings instance, loads it from the per-user INI at startup and writes a
' separate server INI. LoadSettings runs only when New A().B on the rnm.data path returns a
' positive value. It upgrades older section layouts, fills sett.v, which SaveSettings in the other
' part writes back, and restores the main window. Settings_RNM_Server builds its INI in the temp
' folder from the dialog's controls and copies it to the exchange folder.
Imports HWND = System.IntPtr

Public Class Settings_RNM_Server

    Public Sub SaveSettings()
        ' DirectCast throws if the dialog is not an sWin.
        Dim m As sWin = DirectCast(RNM.settDialog, sWin)
        If IO.Directory.Exists(sett.v.exchPath) Then
            Dim p As String = IO.Path.GetTempPath & "\" & "Px_RNMSettings_tmp.ini"
            ' Removing a leftover temp file means the new INI holds only the groups whose override
            ' box is checked.
            IO.File.Delete(p)
            Dim RNMiniS As New IniFile(p)
            If m.RNMS_OV_exchPath.Checked = True Then
                RNMiniS.WriteString("Settings", "ExchPath", m.RNMS_exchPath.Text)
            End If
            If m.RNMS_OV_Settings.Checked = True Then
                RNMiniS.WriteInteger("Settings", "Check every", CInt(m.RNMS_everyIN.Value))
                RNMiniS.WriteInteger("Settings", "Save every", CInt(m.RNMS_everyOUT.Value))
                RNMiniS.WriteBoolean("Settings", "Always on Top", m.RNMS_AlwaysOnTop.Checked)
                RNMiniS.WriteBoolean("Settings", "Minimize on Start", m.RNMS_MinimizeOnStart.Checked)
                RNMiniS.WriteBoolean("Settings", "Hide When Minimized", m.RNMS_HideWhenMinimized.Checked)
            End If
            ' Overwrites the whole server file, so an unchecked group is absent afterwards.
            IO.File.Copy(p, sett.v.exchPath & "\" & "RNMServer.ini", True)
            IO.File.Delete(p)
        End If
    End Sub

End Class

Public Class sett

    ''' <summary>
    ''' All code reads and writes this single shared instance.
    ''' </summary>
    Public Shared Property v As New sett

    Public settTabIx As Integer = 0
    Public exchPath As String = "Z:\TEMP\RNM"
    Public vncPath As String = ""
    Public remMethod As Integer = 1
    Public user As String = ""
    Public pass As String = ""
    Public savePass As Boolean = False
    Public netDelay As Integer = 1

    ''' <summary>
    ''' Each entry is a seven-string array: section number, Name, StopAsStart, Start, Stop,
    ''' Max_Version, Enabled. It must already hold six entries, since loading and saving use indexes
    ''' 0 to 5.
    ''' </summary>
    Public AllTasks As New System.Collections.ArrayList

    Public Nodes As New List(Of String)
    Public NodeTags As New List(Of RNM.nTag)

End Class

Public Class Settings

    Private RNMAppDat As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\Bradetix\RenderNodeManager\"
    Private RNMAppData As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Bradetix\RenderNodeManager\"
    Private RNML As String = RNMAppData & "rnm.data"
    Private RNMLocDat As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\Bradetix\RenderNodeManager\"
    Private RNMini As String = RNMLocDat & "RNMSettings.ini"
    Private RNMup As String = RNMLocDat & "RNMSettings.data"

    Public Function RNMiniFile() As String
        Return RNMini
    End Function

    ''' <summary>
    ''' Any value other than "net" or "local" leaves file empty, so nothing opens; only the INI's
    ''' folder is opened, and only if the INI exists.
    ''' </summary>
    Public Sub OpenIni(m As String)
        Dim file As String = ""
        If m.tolower = "net" Then
            file = (sett.v.exchPath & "\RNMSettings.ini")
        End If
        If m.tolower = "local" Then
            file = RNMiniFile()
        End If
        If IO.File.Exists(file) Then
            Diagnostics.Process.Start(IO.Path.GetDirectoryName(file))
        End If
    End Sub

    Public Sub LoadSettings() 'on start

        ' The same positive value goes into RNM.IPs and caps the node count.
        If New A().B(RNML, "") > 0 Then
            RNM.SSet = True
            RNM.IPs = New A().B(RNML, "") 'global local nodes

            If Not IO.Directory.Exists(RNMLocDat) Then IO.Directory.CreateDirectory(RNMLocDat)

            If IO.File.Exists(RNMini) Then

                Dim RNMiniL As New IniFile(RNMini)

                Dim verIni As Integer = RNMiniL.GetInteger("Settings", "Version", 0)
                ' Paths0 becomes Paths100, whose Start supplies vncPath, and Paths1 to Paths6
                ' shift down one. The test order shifts each header once: "[Paths3]" becomes
                ' "[Paths2]" and only Paths4 to Paths6 are tested after.
                If verIni < 6400 Then
                    Dim contents() As String = IO.File.ReadAllLines(RNMini)
                    For v = 0 To contents.Count - 1
                        If contents(v) = "[Paths0]" Then contents(v) = "[Paths100]"
                        If contents(v) = "[Paths1]" Then contents(v) = "[Paths0]"
                        If contents(v) = "[Paths2]" Then contents(v) = "[Paths1]"
                        If contents(v) = "[Paths3]" Then contents(v) = "[Paths2]"
                        If contents(v) = "[Paths4]" Then contents(v) = "[Paths3]"
                        If contents(v) = "[Paths5]" Then contents(v) = "[Paths4]"
                        If contents(v) = "[Paths6]" Then contents(v) = "[Paths5]"
                    Next
                    IO.File.WriteAllLines(RNMini, contents)

                    sett.v.vncPath = RNMiniL.GetString("Paths100", "Start", "")
                    RNMiniL.WriteString("Settings", "vncPath", sett.v.vncPath)
                    RNMiniL.WriteInteger("Settings", "Version", New Main_Var().Version)
                    RNMiniL = New IniFile(RNMini)
                End If
                ' A file just upgraded still has verIni below 6400, so it skips this.
                If verIni = 6400 Then
                    sett.v.vncPath = RNMiniL.GetString("Paths100", "Start", "")
                    RNMiniL.WriteString("Settings", "vncPath", sett.v.vncPath)
                    RNMiniL.WriteInteger("Settings", "Version", New Main_Var().Version)
                End If

                Dim paths As Integer() = {0, 1, 2, 3, 4, 5}
                For Each i In paths

                    Dim pp() As String = {"", "", "", "", "", "", ""}
                    pp(0) = i
                    ' The sentinel default tells a missing section apart; missing sections leave
                    ' AllTasks(i) as it was.
                    Dim test As String = RNMiniL.GetString("Paths" & pp(0), "Name", "test_asdfdtweewre")
                    If test <> "test_asdfdtweewre" Then

                        pp(1) = RNMiniL.GetString("Paths" & pp(0), "Name", "VRay Spawner 2016")
                        pp(2) = RNMiniL.GetString("Paths" & pp(0), "StopAsStart", "true")
                        pp(3) = RNMiniL.GetString("Paths" & pp(0), "Start", "")
                        ' Stop is read only when StopAsStart is not exactly "true"; otherwise
                        ' pp(4) stays empty.
                        If pp(2) <> "true" Then
                            pp(4) = RNMiniL.GetString("Paths" & pp(0), "Stop", "")
                        End If
                        Dim maxVer As String = ""
                        ' The four characters after the nine-character marker become the version
                        ' and the name fallback is skipped.
                        If pp(3).ToLower.IndexOf("\3ds max ") > -1 Then
                            maxVer = pp(3).Substring(pp(3).ToLower.IndexOf("\3ds max ") + 9, 4)
                        End If
                        If maxVer <> "" Then
                            GoTo pass
                        Else
                            ' If the Name's last five characters convert to a number above 2000,
                            ' its last four become the version: "Task 2500" gives "2500". Failures
                            ' are caught and leave it empty.
                            Try
                                If CInt(pp(1).Substring(pp(1).Count - 5)) > 2000 Then
                                    maxVer = pp(1).Substring(pp(1).Count - 4)
                                End If
                            Catch
                            End Try
                        End If
pass:
                        ' A stored Max_Version wins over the derived default.
                        pp(5) = RNMiniL.GetString("Paths" & pp(0), "Max_Version", maxVer)

                        pp(6) = RNMiniL.GetString("Paths" & pp(0), "Enabled", "true")

                        sett.v.AllTasks(i) = pp

                    End If
                Next
                sett.v.exchPath = RNMiniL.GetString("Settings", "ExchPath", "")
                sett.v.vncPath = RNMiniL.GetString("Settings", "vncPath", "")

                sett.v.remMethod = RNMiniL.GetInteger("Settings", "Remote Method", 0)
                sett.v.netDelay = RNMiniL.GetInteger("Settings", "NetDelay", 1)
                sett.v.user = RNMiniL.GetString("Settings", "User", "")
                sett.v.savePass = RNMiniL.GetBoolean("Settings", "SavePass", False)
                ' Decrypted whatever savePass says; saving blanks it when savePass is off.
                sett.v.pass = EncP.ToInsecureString(EncP.DecryptString(RNMiniL.GetString("Settings", "Password", "")))

                'LOAD lNodes
                sett.v.Nodes.Clear()
                ' The loop stops at the first empty key: with count 5 and key 3 missing, only
                ' nodes 1 and 2 load.
                Dim lNcount As Integer = RNMiniL.GetInteger("Nodes", "count", 0)
                If lNcount > RNM.IPs Then
                    lNcount = RNM.IPs
                End If
                For i = 1 To lNcount
                    Dim lN As String = RNMiniL.GetString("Nodes", i.ToString, "")
                    If lN = "" Then Exit For
                    sett.v.Nodes.Add(lN)
                Next

                Dim mWinX As Integer = RNMiniL.GetInteger("Main", "mWinX", -1)
                Dim mWinY As Integer = RNMiniL.GetInteger("Main", "mWinY", -1)

                Dim mWinW As Integer = RNMiniL.GetInteger("Main", "mWinW", -1)
                Dim mWinH As Integer = RNMiniL.GetInteger("Main", "mWinH", -1)

                'First form location - load
                If mWinX > 0 And mWinY > 0 And mWinX < System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width And mWinY < System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
                    ' The -1 defaults fail this check, so a first start keeps the form's own
                    ' position.
                    RNM.Location = New Size(mWinX, mWinY)
                End If

                'change size only if window is sizable
                If RNM.FormBorderStyle.ToString.ToLower.IndexOf("sizable") > -1 Then
                    ' Matches Sizable and SizableToolWindow; missing or non-positive sizes are
                    ' ignored.
                    If mWinW > 0 Then RNM.Width = mWinW
                    If mWinH > 0 Then RNM.Height = mWinH
                End If

                sett.v.settTabIx = RNMiniL.GetInteger("Main", "SettTabSelected", 0)

            End If

        End If

    End Sub

End Class
