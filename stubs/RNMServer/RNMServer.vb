' Stand-in for the RNM Server, the agent that runs on each render node and talks to RNM through the
' exchange folder (remote methods 1 and 2). It is not part of this code, so this small program
' plays it for this machine:  mono RNMServer.exe <exchange folder>
'
' - Every "Save every" seconds it writes <exch>\<IPv4>^<hostname>.rns (DES, key = IV = the command
'   files' key): a time stamp line, then sver, seout, ucpu, tram, uram (GB), tasks=N and, for each
'   task it was told to start, t<i>_rpn=<process name> and t<i>_stat=Running.
' - Every "Check every" seconds it reads the command files <exch>\rnm\<its IP or name>\*.rnm, lines
'   "sender|command|task name|param|...": start adds the task (process = the start path's file name
'   without extension), stop removes it (param = process name); restart, shutdown and
'   change_DR_settings are only logged. Every command is logged, and each file is deleted once read.
' - RNMServer.ini in <exch>, when there, gives "Check every" and "Save every" ([Settings]).
' The log is $RNM_STUB_LOG/rnmserver.log (default /tmp/rnm-stubs), beside the other stand-ins' log.
' Nothing is started or stopped for real, and no node restarts or shuts down.

Module RNMServer

    Const Key As String = "ab!jg?df"
    Private ReadOnly running As New List(Of String)
    Private cpuLast As Long() = CpuTimes()

    Sub Main(args As String())
        If args.Length < 1 Then Console.Error.WriteLine("usage: RNMServer.exe <exchange folder>") : Environment.Exit(2)
        Dim exch As String = args(0)
        Dim host As String = Net.Dns.GetHostName()
        Dim ip As String = Net.Dns.GetHostEntry(host).AddressList.First(Function(a) a.AddressFamily = Net.Sockets.AddressFamily.InterNetwork).ToString
        Dim checkEvery, saveEvery As Integer
        Dim lastCheck, lastSave As Date
        Log("RNM Server stand-in on " & ip & "^" & host & ", exchange folder " & exch)
        Do
            Dim ini As New IniFile(IO.Path.Combine(exch, "RNMServer.ini"))
            checkEvery = Math.Max(1, ini.GetInteger("Settings", "Check every", 2))
            saveEvery = Math.Max(1, ini.GetInteger("Settings", "Save every", 2))
            If (Date.UtcNow - lastCheck).TotalSeconds >= checkEvery Then
                lastCheck = Date.UtcNow
                For Each folder In {ip, host}
                    ReadCommands(IO.Path.Combine(exch, "rnm", folder))
                Next
            End If
            If (Date.UtcNow - lastSave).TotalSeconds >= saveEvery Then
                lastSave = Date.UtcNow
                WriteStatus(IO.Path.Combine(exch, ip & "^" & host & ".rns"), saveEvery)
            End If
            Threading.Thread.Sleep(250)
        Loop
    End Sub

    Private Sub ReadCommands(folder As String)
        If Not IO.Directory.Exists(folder) Then Exit Sub
        For Each file In IO.Directory.GetFiles(folder, "*.rnm")
            For Each line In EncDecFiles.Decrypt(file, Key).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Log("command: " & line)
                Dim f As String() = line.Split("|"c)
                If f.Length < 4 Then Continue For
                Select Case f(1).ToLower
                    Case "start"
                        Dim name As String = ProcessName(f(3))
                        If name <> "" And Not running.Contains(name) Then running.Add(name)
                    Case "stop"
                        running.Remove(ProcessName(f(3)))
                End Select
            Next
            IO.File.Delete(file)
        Next
    End Sub

    ' The file name of a Windows or Unix path, without its extension.
    Private Function ProcessName(path As String) As String
        Dim name As String = path.Trim.Split("\"c, "/"c).Last
        If name.Contains(".") Then name = name.Substring(0, name.LastIndexOf("."))
        Return name
    End Function

    Private Sub WriteStatus(file As String, saveEvery As Integer)
        Dim mem = MemInfo()
        Dim gb As Func(Of Long, String) = Function(kb) (kb / 1048576.0).ToString("0.0", Globalization.CultureInfo.InvariantCulture)
        Dim lines As New List(Of String) From {
            Date.UtcNow.ToString("yyyyMMddHHmmssfff"), "sver=stand-in", "seout=" & saveEvery, "ucpu=" & CpuPercent(),
            "tram=" & gb(mem(0)), "uram=" & gb(mem(0) - mem(1)), "tasks=" & running.Count}
        For i = 0 To running.Count - 1
            lines.Add("t" & i & "_rpn=" & running(i))
            lines.Add("t" & i & "_stat=Running")
        Next
        Dim tmp As String = file & ".tmp"
        EncDecFiles.Encrypt(tmp, String.Join(vbCrLf, lines), Key)
        If IO.File.Exists(file) Then IO.File.Delete(file)
        IO.File.Move(tmp, file)
    End Sub

    ' Total and idle CPU time from /proc/stat.
    Private Function CpuTimes() As Long()
        Dim f = IO.File.ReadAllLines("/proc/stat")(0).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Skip(1).Select(Function(x) CLng(x)).ToArray
        Return {f.Sum(), f(3) + If(f.Length > 4, f(4), 0)}
    End Function

    ' The share of CPU time used since the last call, in percent.
    Private Function CpuPercent() As Integer
        Dim now = CpuTimes()
        Dim total As Long = now(0) - cpuLast(0), idle As Long = now(1) - cpuLast(1)
        cpuLast = now
        If total <= 0 Then Return 0
        Return CInt(100 * (total - idle) / total)
    End Function

    ' MemTotal and MemAvailable in kB from /proc/meminfo.
    Private Function MemInfo() As Long()
        Dim info = IO.File.ReadAllLines("/proc/meminfo").Select(Function(l) l.Split({":"c, " "c}, StringSplitOptions.RemoveEmptyEntries)).ToDictionary(Function(p) p(0), Function(p) CLng(p(1)))
        Return {info("MemTotal"), info("MemAvailable")}
    End Function

    Private Sub Log(text As String)
        Dim dir As String = If(Environment.GetEnvironmentVariable("RNM_STUB_LOG"), "/tmp/rnm-stubs")
        IO.Directory.CreateDirectory(dir)
        IO.File.AppendAllText(IO.Path.Combine(dir, "rnmserver.log"), Date.Now.ToString("s") & " " & text & vbLf)
        Console.WriteLine(text)
    End Sub

End Module
