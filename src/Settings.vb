' Writes the shared sett.v values and the main window's layout into the per-user INI named by the
' Settings fields. SaveSettings writes general keys, the node list and six task sections, and for
' a "net" method also stamps the file and copies it to the exchange folder. Both methods create
' the local data folder first.
Imports HWND = System.IntPtr

Partial Public Class Settings

    Public Sub SaveSettings(method As String)
        If Not IO.Directory.Exists(RNMLocDat) Then IO.Directory.CreateDirectory(RNMLocDat)

        Dim RNMiniL As New IniFile(RNMini)
        RNMiniL.WriteInteger("Settings", "Version", New Main_Var().Version)
        RNMiniL.WriteString("Settings", "exchPath", sett.v.exchPath)
        RNMiniL.WriteString("Settings", "vncPath", sett.v.vncPath)
        RNMiniL.WriteInteger("Settings", "Remote Method", sett.v.remMethod)
        RNMiniL.WriteInteger("Settings", "NetDelay", sett.v.netDelay)
        RNMiniL.WriteString("Settings", "User", sett.v.user)
        RNMiniL.WriteBoolean("Settings", "SavePass", sett.v.savePass)
        ' The password is stored encrypted only when savePass is set; otherwise the key is
        ' blanked, which removes any earlier one.
        If sett.v.savePass = True Then
            RNMiniL.WriteString("Settings", "Password", EncP.EncryptString(EncP.ToSecureString(sett.v.pass)))
        Else
            RNMiniL.WriteString("Settings", "Password", "")
        End If

        Dim lN As Integer = sett.v.Nodes.Count
        ' With 12 nodes and RNM.IPs at 8, count is written as 8 and only keys 1 to 8 follow.
        If lN > RNM.IPs Then
            lN = RNM.IPs
        End If
        RNMiniL.WriteInteger("Nodes", "count", lN)

        For i = 0 To lN - 1
            ' Empty names are counted but not written, leaving gaps; LoadSettings stops at the
            ' first missing key.
            If sett.v.Nodes(i) <> "" Then
                RNMiniL.WriteString("Nodes", (i + 1).ToString, sett.v.Nodes(i))
            End If
        Next

        Dim paths As Integer() = {0, 1, 2, 3, 4, 5}
        For Each i In paths

            Dim pp() As String = sett.v.AllTasks(i)

            RNMiniL.WriteString("Paths" & pp(0), "Name", pp(1))
            RNMiniL.WriteString("Paths" & pp(0), "StopAsStart", pp(2))
            RNMiniL.WriteString("Paths" & pp(0), "Start", pp(3))
            RNMiniL.WriteString("Paths" & pp(0), "Stop", pp(4))
            RNMiniL.WriteString("Paths" & pp(0), "Max_Version", pp(5))
            RNMiniL.WriteString("Paths" & pp(0), "Enabled", pp(6))
        Next

        ' IndexOf = 0 means the lowercased method starts with "net", so "network" also copies the
        ' file.
        If method.tolower.indexOf("net") = 0 Then
            RNMiniL.WriteString("SettingsNet", "SavedByUser", RNM.strHostName)
            RNMiniL.WriteString("SettingsNet", "SavedID", DateTime.UtcNow.ToBinary.ToString)
            If RemoteFunctions.exchPathCheck() = True Then
                RemoteFunctions.tryFileCopy(RNMini, sett.v.exchPath & "\" & IO.Path.GetFileName(RNMini), True)
            End If
        End If

    End Sub

    Public Sub SaveOnClose()
        If Not IO.Directory.Exists(RNMLocDat) Then IO.Directory.CreateDirectory(RNMLocDat)

        Dim RNMiniL As New IniFile(RNMini)

        'First form location - save
        If RNM.Location.X > 0 And RNM.Location.Y > 0 And RNM.Location.X < System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width And RNM.Location.Y < System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then

            ' Saved only when the top-left lies strictly inside the primary screen, so negative or
            ' off-screen positions keep the previous values.
            RNMiniL.WriteInteger("Main", "mWinX", RNM.Location.X)
            RNMiniL.WriteInteger("Main", "mWinY", RNM.Location.Y)

        End If
        RNMiniL.WriteInteger("Main", "mWinW", RNM.Width)
        RNMiniL.WriteInteger("Main", "mWinH", RNM.Height)

        RNMiniL.WriteInteger("Main", "SettTabSelected", sett.v.settTabIx)

    End Sub

End Class
