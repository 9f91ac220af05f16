' Sends commands to the nodes chosen in the main window's list or grid and collects the status
' they report. Method 0 (v.remMethod) acts directly through TaskKill, schtasks, shutdown and mstsc
' with the stored user and password. Methods 1 and 2 instead write encrypted, pipe-delimited
' command files into per-node folders under the shared exchange path. Node entries are resolved to
' an IP or host name through 'IP^hostname.rns' files in that same folder, which getNodesStatus
' also decrypts to refresh v.NodeTags. The local host name and IP that GetMyLocalIP stores in RNM
' are used for 'localhost' handling and as the sender field of every message.
Imports System.Net
Imports System.Management
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Net.Sockets
Imports SolnoLin.sett

Public Class RemoteFunctions

    ''' <summary>
    ''' Local temp folder where outgoing command files are encrypted before being copied to the
    ''' share, and where status files are copied before being decrypted.
    ''' </summary>
    Public Shared tempPath As String = My.Computer.FileSystem.SpecialDirectories.Temp
    Private Shared Generator As New System.Random()

    ''' <summary>
    ''' Returns whether v.exchPath exists right now and asks the user to check the setting when it
    ''' does not; callers use it to gate the file-based methods.
    ''' </summary>
    Public Shared Function exchPathCheck() As Boolean

        If Not System.IO.Directory.Exists(v.exchPath) Then
            MsgBox("Exchange network path is not accesable now or not set correctly. " & vbCrLf & _
                   vbCrLf & "Please check exchange path settings.")
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Collects the first-column text of each selected item, reading the ListView or the
    ''' DataGridView depending on RNM.ListType; any other ListType value yields an empty list.
    ''' </summary>
    Public Shared Function getSelectedNodes() As List(Of String)
        Dim mylist As New List(Of String)
        Select Case RNM.ListType
            Case "lv"
                For c = 0 To RNM.lv.SelectedItems.Count - 1
                    mylist.Add(RNM.lv.SelectedItems(c).SubItems(0).Text)
                Next
            Case "dg"
                For c = 0 To RNM.dg.SelectedRows.Count - 1
                    Try
                        ' A selected row whose first cell holds no value makes ToString throw; the
                        ' empty Catch skips that row, so the result can be shorter than the
                        ' selection.
                        mylist.Add(RNM.dg.SelectedRows(c).Cells(0).Value.ToString())
                    Catch
                    End Try
                Next
        End Select
        Return mylist
    End Function
    ''' <summary>
    ''' Works like getSelectedNodes but walks every item or row, not only the selected ones.
    ''' </summary>
    Public Shared Function getNodes() As List(Of String)
        Dim mylist As New List(Of String)
        Select Case RNM.ListType
            Case "lv"
                For c = 0 To RNM.lv.Items.Count - 1
                    mylist.Add(RNM.lv.Items(c).SubItems(0).Text)
                Next
            Case "dg"
                For c = 0 To RNM.dg.Rows.Count - 1
                    Try
                        mylist.Add(RNM.dg.Rows(c).Cells(0).Value.ToString())
                    Catch
                    End Try
                Next
        End Select
        Return mylist
    End Function

    Public Shared Sub GetMyLocalIP()
        RNM.strHostName = System.Net.Dns.GetHostName()
        RNM.strIPAddress = Dns.GetHostEntry(RNM.strHostName).AddressList.Where(Function(a) a.IsIPv6LinkLocal = False AndAlso a.IsIPv6Multicast = False AndAlso a.IsIPv6SiteLocal = False AndAlso a.ToString.Split(".").Count = 4).First.ToString
    End Sub
    ''' <summary>
    ''' Resolves a node entry to the form used as its exchange folder name: the IP when v.remMethod
    ''' is 1, otherwise the host name. Either lookup returns an empty string when nothing matches.
    ''' </summary>
    Public Shared Function GetfName(ByVal str As String) As String

        If v.remMethod = 1 Then
            Return GetRNSIP(str)
        Else
            Return GetRNSName(str)
        End If

    End Function

    ''' <summary>
    ''' Looks the node up among the '.rns' files on the exchange path, whose names without extension
    ''' have the form IP^hostname. For 'localhost' or '.' it instead returns the first IPv4 address
    ''' of this machine, or an empty string if there is none.
    ''' </summary>
    Private Shared Function GetRNSIP(ByVal str As String) As String

        Dim _Return As String = ""

        If str.ToLower = "localhost" Or str = "." Then

            For Each i As System.Net.IPAddress In System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName()).AddressList

                If i.ToString.Split(".").Count = 4 Then
                    _Return = i.ToString
                    Exit For
                End If
            Next
            Return _Return
        End If

        str = str.ToLower()
        Dim fle, f() As String
        Try
            For Each fle In Directory.GetFiles(v.exchPath, "*" & str & "*.rns")
                Dim f1 As String = Path.GetFileNameWithoutExtension(fle)
                f = f1.Split("^")
                ' Or evaluates both sides, so a file name without '^' raises on f(1); the Catch
                ' then shows the error and an empty string is returned. The four-part test rejects
                ' a match whose first half is not a dotted IPv4 address.
                If (f(0).ToLower = str Or f(1).ToLower = str) And f(0).ToString.Split(".").Count = 4 Then
                    _Return = f(0)
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox("Error in GetRNSIP - " & ex.ToString)
        End Try
        Return _Return
    End Function

    ''' <summary>
    ''' Mirror of GetRNSIP that returns the host-name half of the matching file. 'localhost' and '.'
    ''' are replaced by RNM.strHostName, so GetMyLocalIP must already have set it, or ToLower
    ''' throws.
    ''' </summary>
    Private Shared Function GetRNSName(ByVal str As String) As String
        Dim _Return As String = ""
        If str.ToLower = "localhost" Or str = "." Then
            str = RNM.strHostName
        End If
        str = str.ToLower()
        Dim fle, f() As String
        Try
            For Each fle In Directory.GetFiles(v.exchPath, "*" & str & "*.rns")
                Dim f1 As String = Path.GetFileNameWithoutExtension(fle)
                f = f1.Split("^")
                ' There is no IPv4 test here, so the first file matching on either half wins, in
                ' the order Directory.GetFiles lists them.
                If f(0).ToLower = str Or f(1).ToLower = str Then
                    _Return = f(1)
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox("Error in GetRNSName - " & ex.ToString)
        End Try
        Return _Return
    End Function

    ''' <summary>
    ''' Builds the path of a new command file for one node, creating the exchange folder, its 'rnm'
    ''' subfolder and the node's subfolder as needed. An empty IP leaves the 'rnm' folder itself as
    ''' the target. Callers treat an empty return as a path that could not be prepared.
    ''' </summary>
    Private Shared Function newRNMFile(ByVal IP As String) As String
        If Not System.IO.Directory.Exists(v.exchPath) Then
            Directory.CreateDirectory(v.exchPath)
        End If
        If Not System.IO.Directory.Exists(v.exchPath & "\rnm") Then
            Directory.CreateDirectory(v.exchPath & "\rnm")
        End If
        If Not System.IO.Directory.Exists(v.exchPath & "\rnm\" & IP) Then
            Directory.CreateDirectory(v.exchPath & "\rnm\" & IP)
        End If
        If (System.IO.Directory.Exists(v.exchPath & "\rnm\" & IP)) Then
            ' The file name is the decimal text of the current UTC DateTime.ToBinary value with
            ' its first eight characters dropped, which keeps the fast-changing low-order digits
            ' so commands issued at different ticks get different names.
            Return v.exchPath & "\rnm\" & IP & "\" & Date.UtcNow.ToBinary.ToString.Substring(8) & ".rnm"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Encrypts message a for one node into a temp file named like the target, copies it over to
    ''' the node's folder on the share, and removes the temp copy. Nothing is written when the
    ''' folder path comes back empty, and copy or delete failures are swallowed by the try helpers.
    ''' </summary>
    Private Shared Sub save_rnm(ByVal node, ByVal a)
        Dim rnm_file As String
        rnm_file = newRNMFile(GetfName(node))
        If rnm_file <> "" Then
            Dim tFile As String = tempPath & "\" & IO.Path.GetFileName(rnm_file)
            EncDecFiles.Encrypt(tFile, a, "ab!jg?df")
            tryFileCopy(tFile, rnm_file, True)
            tryFileDelete(tFile)
        End If
    End Sub


    ''' <summary>
    ''' Restarts a task's process on every selected node. Task(1) is the task name and Task(3) the
    ''' start path. Task(2) = 'true' takes the process name from Task(3), and any other value takes
    ''' it from Task(4). The name is used without extension, so 'C:\R\render.exe' gives 'render'.
    ''' </summary>
    Public Shared Sub StartRemoteProcess(ByVal Task As String())

        If v.remMethod = 0 Or exchPathCheck() Then
            Dim list As List(Of String) = getSelectedNodes()
            Dim net_delay As Integer = v.netDelay

            Dim task_name As String = Task(1)
            Dim start_path As String = Task(3)
            Dim f_name As String

            If Task(2).ToLower = "true" Then
                f_name = Path.GetFileNameWithoutExtension(Task(3))
            Else
                f_name = Path.GetFileNameWithoutExtension(Task(4))
            End If

            For c = 0 To list.Count - 1
                Dim elm As String = list(c)
                RNM.StatusBar.Text = elm
                Select Case v.remMethod

                    Case 0

                        ' Windows refuses credentials for the local node, as in StopRemoteProcess.
                        If elm = "localhost" Or elm = My.Computer.Name Or elm = "." Then
                            ' /IM with a trailing '*' kills every image whose name starts with
                            ' f_name, and /T takes their child processes too.
                            Shell("TaskKill.exe /T /F /IM " & f_name & "*", vbHide)
                        Else
                            Shell("TaskKill.exe /s " & elm & " /u " & v.user & " /p " & v.pass & " /T /F /IM " & f_name & "*", vbHide)
                        End If
                        ' Shell returns as soon as the command is launched, so these sleeps,
                        ' scaled by v.netDelay, give each step time to finish before the next one
                        ' uses pm_RNM_01. With a delay of 4 they come to 600 ms here and 1000 ms
                        ' below.
                        Threading.Thread.Sleep(150 * net_delay)
                        If elm = "localhost" Or elm = My.Computer.Name Or elm = "." Then
                            ' The process is launched through a temporary scheduled task, which /s
                            ' creates on the target node. The escaped quotes wrap the path inside
                            ' the /TR value, so 'C:\R\a b.exe' becomes /TR "\"C:\R\a b.exe\"" and
                            ' keeps its spaces. /DELAY 0001:00 adds one minute to the startup
                            ' trigger.
                            Shell("schtasks.exe /create /TN pm_RNM_01 /TR " & Chr(34) & "\" & Chr(34) & start_path & "\" & Chr(34) & Chr(34) & " /SC onstart /DELAY 0001:00", vbHide)
                        Else
                            Shell("schtasks.exe /create /s " & elm & " /u " & v.user & " /p " & v.pass & " /TN pm_RNM_01 /TR " & Chr(34) & "\" & Chr(34) & start_path & "\" & Chr(34) & Chr(34) & " /SC onstart /DELAY 0001:00", vbHide)
                        End If
                        Threading.Thread.Sleep(250 * net_delay)
                        If elm = "localhost" Or elm = My.Computer.Name Or elm = "." Then
                            ' /I runs the task immediately, ignoring its constraints, and the
                            ' delete that follows frees the fixed name pm_RNM_01 for the next
                            ' node.
                            Shell("schtasks.exe /run /I /TN pm_RNM_01", vbHide)
                        Else
                            Shell("schtasks.exe /run /s " & elm & " /u " & v.user & " /p " & v.pass & " /I /TN pm_RNM_01", vbHide)
                        End If
                        Threading.Thread.Sleep(250 * net_delay)
                        If elm = "localhost" Or elm = My.Computer.Name Or elm = "." Then
                            Shell("schtasks.exe /delete /TN pm_RNM_01 /F", vbHide)
                        Else
                            Shell("schtasks.exe /delete /s " & elm & " /u " & v.user & " /p " & v.pass & " /TN pm_RNM_01 /F", vbHide)
                        End If

                    Case 1, 2
                        Try
                            Dim str As String
                            ' Methods 1 and 2 send the same restart as a two-line message, a stop
                            ' line and then a start line, each of the form
                            ' 'sender|command|task|argument|'. Example: 'WS1|stop|Job|render|'
                            ' followed by 'WS1|start|Job|C:\R\render.exe|'.
                            str = RNM.strHostName & "|stop|" & task_name & "|" & f_name & "|" & vbCrLf
                            str += RNM.strHostName & "|start|" & task_name & "|" & start_path & "|"
                            save_rnm(elm, str)
                        Catch ex As Exception
                            MsgBox("Error in StartRemoteProcess - " & ex.ToString)
                        End Try
                End Select
                RNM.ProgressBar1.PerformStep()
            Next
            RNM.ProgressBar1.Value = 0
            RNM.StatusBar.Text = "Sent"
        End If
    End Sub

    ''' <summary>
    ''' Kills the task's process on every selected node. Method 0 does it directly, and methods 1
    ''' and 2 send a one-line 'sender|stop|task|process|' message. The process name is chosen from
    ''' Task(3) or Task(4) as in StartRemoteProcess.
    ''' </summary>
    Public Shared Sub StopRemoteProcess(ByVal Task As String())

        Dim f_name As String
        If v.remMethod = 0 Or exchPathCheck() Then
            Dim list As List(Of String) = getSelectedNodes()
            Dim net_delay As Integer = v.netDelay
            Dim task_name As String = Task(1)
            If Task(2).ToLower = "true" Then
                f_name = Path.GetFileNameWithoutExtension(Task(3))
            Else
                f_name = Path.GetFileNameWithoutExtension(Task(4))
            End If

            Dim ProgStep As Integer
            If list.Count > 0 Then
                ' Assigning the Double quotient to an Integer rounds it, to the even neighbour on
                ' .5: 3 nodes give 33 and 8 nodes give 12, so the bar need not reach exactly 100
                ' before it is reset to 0.
                ProgStep = 100 / list.Count
            Else
                ProgStep = 1
            End If

            RNM.ProgressBar1.Step = ProgStep

            For c = 0 To list.Count - 1
                Dim elm As String = list(c)
                RNM.ProgressBar1.PerformStep()
                RNM.StatusBar.Text = elm
                Select Case v.remMethod

                    Case 0
                        If elm = "localhost" Or elm = My.Computer.Name Or elm = "." Then
                            Shell("TaskKill.exe /T /F /IM " & f_name & "*", vbHide)
                        Else
                            Shell("TaskKill.exe /s " & elm & " /u " & v.user & " /p " & v.pass & " /T /F /IM " & f_name & "*", vbHide)
                        End If
                    Case 1, 2
                        Try
                            ' The exchange path is checked again for each node, inside the same
                            ' Try that guards the write.
                            If Not System.IO.Directory.Exists(v.exchPath) Then
                                MsgBox("Please set exchange path first - it has to be existing network path accessable for all machines")
                            Else
                                Dim str As String = RNM.strHostName & "|stop|" & task_name & "|" & f_name & "|"
                                save_rnm(elm, str)
                            End If
                        Catch ex As Exception
                            MsgBox("Error in StopRemoteProcess - " & ex.ToString)
                        End Try
                End Select
            Next
            RNM.ProgressBar1.Value = 0
            RNM.StatusBar.Text = "Sent"
        End If
    End Sub
    ''' <summary>
    ''' Sends the given nodes as the new DR settings of the current task, v.AllTasks(RNM.TaskIx), to
    ''' each selected node; method 0 is refused. When this machine's own entry is selected, the
    ''' settings are also applied here through SetGet_DR_Settings.vray_dr, in addition to the
    ''' message.
    ''' </summary>
    Public Shared Sub SetDRSettings(ByVal nodes As List(Of String))
        If v.remMethod = 0 Then
            MsgBox("It works only with RNM Server method")
        Else
            ' Refreshes RNM.strHostName and RNM.strIPAddress, which the local-node test below and
            ' the sender field of the message depend on.
            GetMyLocalIP()
            Dim all_nodes As String = ""
            ' Joins the nodes with '^': ['a','b','c'] becomes 'a^b^c', with no trailing separator,
            ' and an empty list gives an empty string.
            For a = 0 To nodes.Count - 1
                all_nodes += nodes(a)
                If a < nodes.Count - 1 Then
                    all_nodes += "^"
                End If
            Next
            Dim list As List(Of String) = getSelectedNodes()

            For c = 0 To list.Count - 1
                Dim elm As String = list(c)
                RNM.StatusBar.Text = elm
                ' A node counts as this machine when it is '.', 'localhost' in any case, this
                ' machine's IP, or its host name in any case.
                If elm = "." Or elm.ToLower = "localhost" Or elm = RNM.strIPAddress Or elm.ToLower = RNM.strHostName.ToLower Then
                    SetGet_DR_Settings.vray_dr(v.AllTasks(RNM.TaskIx)(5).ToString, nodes)
                End If
                Select Case v.remMethod
                    Case 1, 2
                        Try
                            Dim chkdName As String
                            chkdName = IO.Path.GetFileNameWithoutExtension(v.AllTasks(RNM.TaskIx)(3).ToString)
                            ' When field 2 of the task equals 'false', the process name is taken
                            ' from field 4 instead of field 3.
                            If v.AllTasks(RNM.TaskIx)(2) = "false" Then
                                chkdName = IO.Path.GetFileNameWithoutExtension(v.AllTasks(RNM.TaskIx)(4).ToString)
                            End If
                            Dim str As String
                            ' The message leaves the task field empty and carries the process
                            ' name, task field 5 and the joined nodes, e.g.
                            ' 'WS1|change_DR_settings||render|<field 5>|a^b^c'.
                            str = RNM.strHostName & "|change_DR_settings||" & chkdName & "|" & v.AllTasks(RNM.TaskIx)(5).ToString & "|" & all_nodes
                            save_rnm(elm, str)
                        Catch ex As Exception
                            MsgBox("Error in SetDRSettings - " & ex.ToString)
                        End Try
                    ' Any other method sends nothing, though a selected local entry was still
                    ' updated above.
                    Case Else
                End Select
                RNM.ProgressBar1.PerformStep()
            Next
            RNM.ProgressBar1.Value = 0
            RNM.StatusBar.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Opens a maximized Remote Desktop client for each selected node other than this machine;
    ''' local entries are skipped without stepping the progress bar.
    ''' </summary>
    Public Shared Sub Start_RemoteDesktop()
        Dim list As List(Of String) = getSelectedNodes()
        Dim ProgStep As Integer

        If list.Count > 0 Then
            ProgStep = 100 / list.Count
        Else
            ProgStep = 1
        End If

        RNM.ProgressBar1.Step = ProgStep

        For c = 0 To list.Count - 1
            Dim elm As String = list(c)
            If elm <> "." And elm.ToLower <> "localhost" And elm.ToLower <> My.Computer.Name.ToLower() Then
                RNM.ProgressBar1.PerformStep()
                RNM.StatusBar.Text = elm
                Shell("mstsc.exe /v: " & elm, vbMaximizedFocus)
            End If
        Next
        RNM.ProgressBar1.Value = 0
        RNM.StatusBar.Text = ""

    End Sub
    ''' <summary>
    ''' For each selected remote node, runs tscon through a temporary scheduled task to move session
    ''' RDP-Tcp#0 to that node's console, then deletes the task. Local entries are skipped, and the
    ''' sleeps follow v.netDelay as in StartRemoteProcess.
    ''' </summary>
    Public Shared Sub Stop_RemoteDesktop()

        Dim list As List(Of String) = getSelectedNodes()
        Dim net_delay As Integer = v.netDelay
        Dim ProgStep As Integer

        If list.Count > 0 Then
            ProgStep = 100 / list.Count
        Else
            ProgStep = 1
        End If

        RNM.ProgressBar1.Step = ProgStep

        For c = 0 To list.Count - 1
            Dim elm As String = list(c)
            RNM.ProgressBar1.PerformStep()
            RNM.StatusBar.Text = elm
            If elm <> "." And elm.ToLower <> "localhost" And elm.ToLower <> My.Computer.Name.ToLower() Then
                Shell("schtasks.exe /create /s " & elm & " /u " & v.user & " /p " & v.pass & " /TN pm_RNM_01 /TR " & Chr(34) & "%windir%\System32\tscon.exe RDP-Tcp#0 /dest:console" & Chr(34) & " /SC onstart /DELAY 0001:00", vbHide)
                Threading.Thread.Sleep(250 * net_delay)
                Shell("schtasks.exe /run /s " & elm & " /u " & v.user & " /p " & v.pass & " /I /TN pm_RNM_01", vbHide)
                Threading.Thread.Sleep(250 * net_delay)
                Shell("schtasks.exe /delete /s " & elm & " /u " & v.user & " /p " & v.pass & " /TN pm_RNM_01 /F", vbHide)
            End If
        Next
        RNM.ProgressBar1.Value = 0
        RNM.StatusBar.Text = ""
    End Sub

    ''' <summary>
    ''' Restarts Windows on the selected nodes after a Yes/No confirmation; the progress bar and
    ''' status text are reset even when the answer is No.
    ''' </summary>
    Public Shared Sub RestartNode()
        If v.remMethod = 0 Or exchPathCheck() Then
            Dim list As List(Of String) = getSelectedNodes()
            Dim ProgStep As Integer
            If list.Count > 0 Then
                ProgStep = 100 / list.Count
            Else
                ProgStep = 1
            End If

            RNM.ProgressBar1.Step = ProgStep
            Dim answer As DialogResult = MessageBox.Show("Are you sure you want to Restart Windows on selected nodes ?", "Restart PC", MessageBoxButtons.YesNo)
            If answer = DialogResult.Yes Then
                For b = 0 To list.Count - 1
                    Dim elm As String = list(b)
                    Select Case v.remMethod

                        Case 0

                            RNM.ProgressBar1.PerformStep()
                            RNM.StatusBar.Text = elm
                            ' Opens an IPC$ connection with the stored credentials, because the
                            ' shutdown command that follows takes no user or password; /t 3 gives
                            ' a three-second delay.
                            Shell("NET USE \\" & elm & "\IPC$ " & v.pass & " /USER:" & v.user & "", vbHide)
                            Shell("shutdown.exe /r /m " & elm & " /t 3", vbHide)

                        Case 1, 2
                            Try
                                Dim str As String
                                ' The message is encrypted straight into the file on the share,
                                ' without the temp copy save_rnm uses, so encryption errors reach
                                ' the Catch. The ' | |' fields are single spaces where other
                                ' commands carry a task and an argument.
                                Dim file As String = newRNMFile(GetfName(elm))
                                If file <> "" Then
                                    str = RNM.strHostName & "|restart| | |"

                                    EncDecFiles.Encrypt(file, str, "ab!jg?df")
                                End If
                            Catch ex As Exception
                                MsgBox("Error in RestartNode - " & ex.ToString)
                            End Try
                    End Select
                Next
            End If
            RNM.ProgressBar1.Value = 0
            RNM.StatusBar.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Follows the same flow as RestartNode, using shutdown /s and a 'shutdown' message instead.
    ''' </summary>
    Public Shared Sub ShutDownNode()
        If v.remMethod = 0 Or exchPathCheck() Then
            Dim list As List(Of String) = getSelectedNodes()
            Dim ProgStep As Integer
            If list.Count > 0 Then
                ProgStep = 100 / list.Count
            Else
                ProgStep = 1
            End If

            RNM.ProgressBar1.Step = ProgStep
            Dim answer As DialogResult = MessageBox.Show("Are you sure you want to Shutdown Windows on selected nodes ?", "Shutdown PC", MessageBoxButtons.YesNo)
            If answer = DialogResult.Yes Then
                For b = 0 To list.Count - 1
                    Dim elm As String = list(b)
                    Select Case v.remMethod

                        Case 0

                            RNM.ProgressBar1.PerformStep()
                            RNM.StatusBar.Text = elm
                            Shell("NET USE \\" & elm & "\IPC$ " & v.pass & " /USER:" & v.user & "", vbHide)
                            Shell("shutdown.exe /s /m " & elm & " /t 3", vbHide)

                        Case 1, 2
                            Try
                                Dim str As String
                                Dim file As String = newRNMFile(GetfName(elm))
                                If file <> "" Then
                                    str = RNM.strHostName & "|shutdown| | |"

                                    EncDecFiles.Encrypt(file, str, "ab!jg?df")
                                End If
                            Catch ex As Exception
                                MsgBox("Error in ShutDownNode - " & ex.ToString)
                            End Try

                    End Select
                Next
            End If
            RNM.ProgressBar1.Value = 0
            RNM.StatusBar.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Copies f to t, overwriting when ov is True; any exception is dropped, so callers cannot tell
    ''' whether the copy happened.
    ''' </summary>
    Public Shared Sub tryFileCopy(ByVal f As String, ByVal t As String, ByVal ov As Boolean)
        Try
            File.Copy(f, t, ov)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Deletes f and drops any exception.
    ''' </summary>
    Public Shared Sub tryFileDelete(ByVal f As String)
        Try
            File.Delete(f)
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Refreshes v.NodeTags from the status files that nodes leave on the exchange path, for any
    ''' method above 0. Every status is first set to '-', duplicate files are removed, and each
    ''' remaining 'IP^hostname.rns' file is decrypted and matched to the tags it names. A node
    ''' becomes 'On' only when the first line's value changed since the previous pass, so two passes
    ''' are needed before a node shows as online.
    ''' </summary>
    Public Shared Sub getNodesStatus()

        If v.remMethod > 0 AndAlso System.IO.Directory.Exists(v.exchPath) Then
            Try

                ' Each tag is read, changed and stored back at its index, which is what makes the
                ' change stick when the list holds value-type elements.
                For d = 0 To v.NodeTags.Count - 1
                    Dim NodeTag As RNM.nTag = v.NodeTags(d)
                    NodeTag.status = "-"
                    v.NodeTags(d) = NodeTag
                Next

                ' These are full paths, so below the first '^' part includes the folder and the
                ' second keeps the '.rns' extension; both are shared by all files, so comparing
                ' files with each other still works.
                Dim all_Files As List(Of String) = Directory.GetFiles(v.exchPath, "*^*.rns").ToList
                Dim to_delete As New List(Of Integer)
                Dim ip_name() As String
                Dim ip_name1() As String
                For a = all_Files.Count - 1 To 0 Step -1
                    ip_name = all_Files(a).Split("^")
                    If ip_name.Count > 1 Then
                        Dim ip As String = ip_name(0)
                        Dim hostName As String = ip_name(1)
                        For b = 0 To a
                            If b <> a Then
                                ip_name1 = all_Files(b).Split("^")
                                If ip_name1.Count > 1 Then
                                    Dim ip1 As String = ip_name1(0)
                                    Dim hostName1 As String = ip_name1(1)
                                    If ip = ip1 Or hostName.ToLower = hostName1.ToLower Then

                                        If to_delete.IndexOf(a) = -1 Then
                                            to_delete.Add(a)
                                        End If

                                        If to_delete.IndexOf(b) = -1 Then
                                            to_delete.Add(b)
                                        End If

                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
                ' Removing from the highest index down keeps the lower indexes in to_delete
                ' pointing at the same entries of all_Files while items are removed.
                to_delete.Sort()
                For hh = to_delete.Count - 1 To 0 Step -1
                    tryFileDelete(all_Files(to_delete(hh)))
                    all_Files.RemoveAt(to_delete(hh))
                Next


                For Each f In all_Files
                    Dim ip_name_local() As String = Path.GetFileNameWithoutExtension(f).Split("^")
                    If ip_name_local.Count > 1 Then
                        Dim IP_File As String = ip_name_local(0)
                        Dim name_File As String = ip_name_local(1).ToLower
                        Dim indexes As New List(Of Integer)
                        For a = 0 To v.NodeTags.Count - 1
                            Dim nTag As RNM.nTag = v.NodeTags(a)
                            ' For a String, <> Nothing is false for an empty string as well, so
                            ' tags with no NameIP are skipped.
                            If nTag.NameIP <> Nothing Then
                                Dim nTagIP As String = nTag.NameIP.ToLower
                                If nTagIP = IP_File Or nTagIP = name_File Then
                                    indexes.Add(a)
                                ElseIf RNM.localHost.IndexOf(nTagIP) > -1 And (IP_File = RNM.strIPAddress Or name_File = RNM.strHostName.ToLower) Then
                                    indexes.Add(a)
                                End If
                            End If
                        Next

                        ' Several tags can match one file, e.g. the same node listed once by IP
                        ' and once by name; the first one's state is updated and then copied to
                        ' all of them.
                        If indexes.Count > 0 Then
                            Dim nTag As RNM.nTag

                            nTag = v.NodeTags(indexes(0))

                            ' The file is decrypted from a temp copy rather than in place on the
                            ' share.
                            Dim tmpFile As String = tempPath & "\" & IO.Path.GetFileName(f) & ".tmp"
                            tryFileCopy(f, tmpFile, True)

                            Dim rnmContent As String = EncDecFiles.Decrypt(tmpFile, "ab!jg?df")
                            Dim linestext() As String = rnmContent.Split(vbCrLf)

                            If linestext.Count > 0 Then

                                Dim newTimeString As String = Regex.Replace(linestext(0), "[^0-9]", "")

                                ' A first sighting with no stored value stays '-'. A changed value
                                ' means the node wrote again, so it is 'On' and lastOn is set. An
                                ' unchanged value stays 'On' only while no more than twice the
                                ' reported interval has passed: with everyOut 10, 15 s since
                                ' lastOn gives 'On' and 25 s gives '-'.
                                If nTag.timeStamp = Nothing Then
                                    nTag.status = "-"
                                ElseIf nTag.timeStamp <> newTimeString Then
                                    nTag.status = "On"
                                    nTag.lastOn = Date.UtcNow
                                Else
                                    nTag.status = "-"
                                    If nTag.everyOut <> 0 And nTag.lastOn <> Nothing Then
                                        ' The seconds are held as text and converted back to a
                                        ' number by the comparisons below.
                                        Dim lastSeenTotalSeconds As String = (Date.UtcNow - nTag.lastOn).TotalSeconds.ToString
                                        If lastSeenTotalSeconds > nTag.everyOut * 2 Then
                                            nTag.status = "-"
                                        Else
                                            nTag.status = "On"
                                        End If
                                        ' A file whose node was last seen more than 60 s ago is
                                        ' deleted from the share, while the tag read from it is
                                        ' still updated in this pass.
                                        If lastSeenTotalSeconds > 60 Then
                                            tryFileDelete(f)
                                        End If
                                    End If
                                End If

                                nTag.timeStamp = newTimeString
                            End If


                            Dim prTagC As Integer = -1
                            Dim ProcessName As String = ""
                            Dim prTag As RNM.pTag = Nothing
                            Dim prTags As New List(Of RNM.pTag)

                            ' The remaining lines are key=value pairs, read only for a node that
                            ' is 'On'. Node-wide keys come first, and a 'tasks' line switches to
                            ' per-process keys of the form name_field; the value of prTagC serves
                            ' only as that switch.
                            If nTag.status = "On" And linestext.Count > 1 Then
                                For h = 1 To linestext.Count - 1
                                    Dim aText() As String = linestext(h).Split("=")
                                    If aText.Count > 1 Then

                                        ' Keeping only letters, digits and underscore also strips
                                        ' any stray line-break or space characters from the key.
                                        aText(0) = Regex.Replace(aText(0), "[^a-zA-Z0-9_]", "")

                                        If prTagC = -1 Then
                                            Select Case aText(0).ToLower
                                                Case "sver"
                                                Case "seout"
                                                    nTag.everyOut = aText(1)
                                                Case "ucpu"
                                                    nTag.uCPU = aText(1) & " %"
                                                Case "tram"
                                                    nTag.tRAM = aText(1)
                                                Case "uram"
                                                    nTag.uRAM = aText(1)
                                                Case "tasks"
                                                    prTagC = aText(1)
                                            End Select

                                        Else
                                            ' A key without '_' makes pNames(1) raise, which ends
                                            ' the whole pass through the outer Catch.
                                            Dim pNames() As String = aText(0).Split("_")

                                            ' Consecutive lines with the same prefix fill one
                                            ' pTag, and a new prefix starts again from a default
                                            ' (Nothing) tag.
                                            If pNames(0) <> ProcessName Then
                                                prTag = Nothing
                                                ProcessName = pNames(0)
                                            End If

                                            Select Case pNames(1).ToLower
                                                Case "rpn"
                                                    prTag.rProcessName = aText(1)
                                                Case "rengine"
                                                    prTag.rEngine = aText(1)
                                                Case "rver"
                                                    prTag.rVer = aText(1)
                                                Case "mver"
                                                    prTag.mVer = aText(1)
                                                Case "stat"
                                                    prTag.rStat = aText(1)
                                                Case "from"
                                                    prTag.rFrom = aText(1)
                                                Case "ucpu"
                                                    prTag.ruCPU = aText(1)
                                                Case "uram"
                                                    prTag.ruRAM = aText(1)
                                            End Select


                                            ' The tag is added when the next line has a different
                                            ' prefix or this is the last line. Example:
                                            ' 'r1_rpn=a', 'r1_stat=On', 'r2_rpn=b' adds the r1 tag
                                            ' after its stat line and the r2 tag at the end.
                                            If h = linestext.Count - 1 OrElse Regex.Replace(linestext(h + 1).Split("_")(0), "[^a-zA-Z0-9_-]", "") <> ProcessName Then
                                                prTags.Add(prTag)
                                            End If

                                        End If
                                    End If
                                Next


                            End If


                            ' Every configured task is reset to '-' with empty usage, then
                            ' replaced whole by the reported tag with the same process name,
                            ' ignoring case. With no report, as for a node that is not 'On', all
                            ' tasks show '-'.
                            For r = 0 To nTag.Tasks.Count - 1

                                Dim taskTag As RNM.pTag = nTag.Tasks(r)

                                taskTag.rStat = "-"
                                taskTag.rFrom = ""
                                taskTag.ruCPU = ""
                                taskTag.ruRAM = ""

                                For hh = 0 To prTags.Count - 1

                                    If taskTag.rProcessName.ToString.ToLower() = prTags(hh).rProcessName.ToLower Then
                                        taskTag = prTags(hh)
                                    End If

                                Next

                                nTag.Tasks(r) = taskTag

                            Next

                            ' Each matched tag gets the shared state but keeps its own NameIP, so
                            ' an entry listed by IP is still shown by IP.
                            For gh = 0 To indexes.Count - 1
                                nTag.NameIP = v.NodeTags(indexes(gh)).NameIP
                                v.NodeTags(indexes(gh)) = nTag
                            Next

                            tryFileDelete(tmpFile)
                        End If
                    End If
                Next
            Catch ex As Exception
                ' An error stops the remaining files of this pass after one message, and tags not
                ' yet reached keep the '-' status set at the start.
                MsgBox("Error in getNodesStatus - " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates a scheduled task named Zdrive on each node selected in the ListView, opening
    ''' Explorer on drive Z: one minute after startup. It reads RNM.lv whatever RNM.ListType is, and
    ''' '.' is treated as a remote name here.
    ''' </summary>
    Private Sub CreateTask_Click(sender As System.Object, e As System.EventArgs)

        Dim ProgStep As Integer
        If RNM.lv.SelectedItems.Count > 0 Then
            ProgStep = 100 / RNM.lv.SelectedItems.Count
        Else
            ProgStep = 1
        End If

        RNM.ProgressBar1.Step = ProgStep
        For c = 0 To RNM.lv.SelectedItems.Count - 1
            Dim elm As String = RNM.lv.SelectedItems(c).SubItems(0).Text
            RNM.ProgressBar1.PerformStep()
            RNM.StatusBar.Text = elm
            If elm = "localhost" Or elm = My.Computer.Name Then
                Shell("schtasks.exe /create /TN Zdrive /TR " & Chr(34) & "explorer.exe z:" & Chr(34) & " /SC onstart /DELAY 0001:00", vbHide)
            Else
                Shell("schtasks.exe /s " & elm & " /u " & v.user & " /p " & v.pass & " /create /TN Zdrive /TR " & Chr(34) & "explorer.exe z:" & Chr(34) & " /SC onstart /DELAY 0001:00", vbHide)
            End If
        Next
        RNM.ProgressBar1.Value = 0
        RNM.StatusBar.Text = ""

    End Sub
    ''' <summary>
    ''' Runs the Zdrive task from CreateTask_Click right away on each selected ListView node, with
    ''' /I ignoring the task's constraints.
    ''' </summary>
    Private Sub OpenZ_Click(sender As System.Object, e As System.EventArgs)
        Dim ProgStep As Integer
        If RNM.lv.SelectedItems.Count > 0 Then
            ProgStep = 100 / RNM.lv.SelectedItems.Count
        Else
            ProgStep = 1
        End If

        RNM.ProgressBar1.Step = ProgStep
        For c = 0 To RNM.lv.SelectedItems.Count - 1
            Dim elm As String = RNM.lv.SelectedItems(c).SubItems(0).Text
            RNM.ProgressBar1.PerformStep()
            RNM.StatusBar.Text = elm
            If elm = "localhost" Or elm = My.Computer.Name Then
                Shell("schtasks.exe /run /I /TN Zdrive", vbHide)
            Else
                Shell("schtasks.exe /s " & elm & " /u " & v.user & " /p " & v.pass & " /run /I /TN Zdrive", vbHide)
            End If
        Next
        RNM.ProgressBar1.Value = 0
        RNM.StatusBar.Text = ""
    End Sub


End Class
