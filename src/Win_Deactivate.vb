' Finds license files in per-product folders under common application data, shows them in a list,
' and on request passes them all to DeactivMultiple, which returns deactivation codes. The codes
' are then sent to a remote server or shown for the user to copy. At load, BGW1 tests connectivity
' once and Timer1 polls isOnline to enable the automatic button. In automatic mode, Timer2 runs a
' state machine held in ActState, starting BGW2 for one network step at a time and animating the
' status bar between steps. Any text placed in ActStatus stops Timer2 and falls back to
' ManualDeactivation. On close, dialogs of deactivated products in open host windows are
' destroyed.
Imports System.Threading
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Public Class Win_Deactivate

    ''' <summary>
    ''' The ANSI FindWindowEx. When hWnd is zero it walks top-level windows, and hWndChildAfterA
    ''' lets each call continue after the window the previous call returned.
    ''' </summary>
    Public Declare Function FindWindowExA Lib "user32" (ByVal hWnd As IntPtr, ByVal hWndChildAfterA As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr

    ''' <summary>
    ''' Applies the shared color provider to direct children and to children of Panels, one level
    ''' deep only. Late binding inside Try skips any control that has no colorprovider member.
    ''' </summary>
    Private Sub Win_Deactivate_Create(sender As Object, e As EventArgs) Handles Me.HandleCreated
        Me.BackColor = MaxColorsTranslator.mc.background
        If MaxColorsTranslator.mc.isCustomColorsTheme = False Then
            MaxColorsTranslator.WindowsColors()
        End If
        For Each C As Object In Me.Controls
            Try
                C.colorprovider = MaxColorsTranslator.mc
            Catch
            End Try
            If TypeOf C Is Panel Then
                For Each ctl As Object In C.controls
                    Try
                        ctl.colorprovider = MaxColorsTranslator.mc
                    Catch
                    End Try
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' -1 means BGW1 has not answered yet, 1 means online and 0 means offline. Timer1 waits for it
    ''' to leave -1.
    ''' </summary>
    Public isOnline As Integer = -1
    ''' <summary>
    ''' Where BGW2 downloads the confirmation. Timer2 state 6 reads and then deletes this file.
    ''' </summary>
    Public dFile As String = ""
    Private PxmServer As String = "http://license-server.example/"
    ''' <summary>
    ''' Step of the automatic flow: 0 idle, 1 check connection, 2 send codes, 3 poll for
    ''' confirmation, 4 download, 5 and 6 show result, 7 and 8 close the form. BGW2 advances the
    ''' network steps and Timer2 reacts to each one.
    ''' </summary>
    Private ActState As Integer = 0
    ''' <summary>
    ''' Non-empty means a step failed. Timer2 shows this text, stops itself and switches to manual
    ''' mode.
    ''' </summary>
    Private ActStatus As String = ""
    ''' <summary>
    ''' UTC time from ToBinary as a string. It names this request in the send, check and download
    ''' queries.
    ''' </summary>
    Private ActTime As String = ""
    ''' <summary>
    ''' Last status text Timer2 wrote. A match means a dot is appended; clearing it makes the next
    ''' tick write the new step's message.
    ''' </summary>
    Private LastStat As String = ""
    Private ActEmail As String = ""
    ''' <summary>
    ''' Original button caption, saved at load. LicDeactivate compares the button text with it to
    ''' detect the first click.
    ''' </summary>
    Private bn_aDeacTxt As String = ""
    Private bn_mDeacTxt As String = ""
    Dim PanelsBaseLoc As Point
    Public Licenses As New ArrayList
    ''' <summary>
    ''' One two-element string array per code. Element 0 is rewritten before sending and element 1
    ''' keeps the code as returned. deactivSrc holds the matching three-letter product codes.
    ''' </summary>
    Public deactivArr As New ArrayList
    Public deactivSrc As New ArrayList
    ''' <summary>
    ''' Filled from result lines typed "e" and "s" in LicDeactivate.
    ''' </summary>
    Public deactivEmail = ""
    Public deactivSn = ""
    Public deactivTxt = ""

    Public Shared lEmail As String = ""

    Private Sub Win_Deactivate_Load(sender As Object, e As EventArgs) Handles Me.Load
        lb_Max_Warning.Font = New Font("Microsoft Sans Serif", 9.5)
        lb_Max1.Font = New Font("Microsoft Sans Serif", 8.5)
        StatusBar.Font = New Font("Microsoft Sans Serif", 8.25)

        StatusBar.Text = ""
        ' Deleted after each read in Timer2, so a leftover file from an earlier run is not shown
        ' as a new confirmation.
        dFile = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "/Bradetix/dConfirm.txt"

        CollectLicenses()
        bn_aDeacTxt = bn_aDeactivate.Text
        bn_mDeacTxt = bn_mDeactivate.Text

        If Not BGW1.IsBusy = True Then
            BGW1.RunWorkerAsync()
        End If
        ' Timer1 waits for BGW1's answer, then enables the online button or shows that it is offline.
        Timer1.Enabled = True
    End Sub

    Private Sub BGW1_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGW1.DoWork
        ' The HTTP request is tried only when the ping fails or throws.
        If IsConnectionAvailable() = True Then
            isOnline = 1

        ElseIf IsConnectionAvailable2() = True Then
            isOnline = 1
        Else
            isOnline = 0
        End If
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Acts only once BGW1 has written isOnline. The offline case leaves only the manual button
        ' usable.
        If isOnline > -1 Then
            Timer1.Enabled = False
            If isOnline = 1 Then
                bn_aDeactivate.Enabled = True
                bn_aDeactivate.Focus()
            Else
                bn_aDeactivate.Enabled = False
                bn_mDeactivate.Focus()
            End If

            If isOnline = 0 Then
                StatusBar.Text = "No internet connection or behind firewall..."
            End If
        End If
    End Sub
    ''' <summary>
    ''' Walks from the second-to-last character back to index 1, so an insertion never shifts a
    ''' position still to be checked. A space goes before an uppercase character (non-letters count,
    ''' since ToUpper leaves them unchanged) that follows a non-uppercase character, or that starts
    ''' a lowercase run. "CopyPasteDWG" gives "Copy Paste DWG": D follows e, P follows y, and W and
    ''' G sit inside an uppercase run.
    ''' </summary>
    Private Function addSpaces(s As String) As String
        If s.Count > 2 Then
            Dim i As Integer = s.Count - 2
            Do While i >= 1
                If Not s(i) = " " Then
                    If Not s(i - 1) = " " Then
                        If s.ToUpper()(i) = s(i) AndAlso (s.ToLower()(i - 1) = s(i - 1) Or ((s.ToLower()(i + 1) = s(i + 1)) And Not s(i + 1) = " ")) Then
                            s = s.Insert(i, " ")
                        End If
                    End If
                End If
                i = i - 1
            Loop
        End If
        Return s
    End Function

    ''' <summary>
    ''' dCode is declared outside the loop, so it grows as products are added. Each pass resends
    ''' every command collected so far to each host window found.
    ''' </summary>
    Private Sub CloseAllBradetix()
        Dim dCode As String = ""
        For Each code As Object In deactivSrc
            If code = "cpd" Then dCode &= "try(destroyDialog ::PxCPdwg_mWin)catch(); "
            If code = "btr" Then dCode &= "try(destroyDialog ::BitmapTracking_rollout)catch(); try(destroyDialog ::PxBTR_mWin)catch();"
            If code = "gop" Then dCode &= "try(destroyDialog ::PxGO_mWin))catch(); "
            If code = "ltr" Then dCode &= "try(destroyDialog ::LTRwin_M)catch(); try(destroyDialog ::LTRwin_A)catch(); "
            If code = "mid" Then dCode &= "try(destroyDialog ::PxMID_mWin)catch(); "
            If code = "oid" Then dCode &= "try(destroyDialog ::PxOID_mWin)catch(); "

            Dim hWndOutput As IntPtr = IntPtr.Zero
            Dim hwnd As IntPtr
            Dim i As Integer = 0

            ' Only some codes add script. For the others, dCode stays empty through the first
            ' matching code and no windows are searched.
            If dCode.Count > 0 Then
                Do
                    ' Host windows are found by class name and continued from the last handle. The
                    ' loop ends on a zero handle or after 101 tries.
                    hwnd = FindWindowExA(IntPtr.Zero, hWndOutput, "3DSMAX", vbNullString)
                    hWndOutput = hwnd
                    If (hwnd <> IntPtr.Zero) Then
                        PasteCodeToMax.pasteCode(hwnd, dCode)
                    End If
                    i = i + 1
                Loop While (hwnd <> IntPtr.Zero) And (i <= 100)
            End If
            ' Kills the whole process tree (/T) by forced image-name match instead of sending
            ' script.
            If code = "rnm" Then Shell("TaskKill.exe /T /F /IM ""Bradetix RNM*""", vbHide)
        Next

    End Sub
    ''' <summary>
    ''' codeList and foldersList are parallel, so an index found in one picks the code in the other.
    ''' Two folder spellings both map to "btr".
    ''' </summary>
    Private Sub CollectLicenses()
        Dim codeList As New List(Of String)
        Dim foldersList As New List(Of String)

        codeList.Add("acp")
        foldersList.Add("AllCopyPaste")

        codeList.Add("btr")
        foldersList.Add("Bitmap Tracking Resizing")

        codeList.Add("btr")
        foldersList.Add("BitmapTrackingResizing")

        codeList.Add("cpd")
        foldersList.Add("CopyPasteDWG")

        codeList.Add("fsm")
        foldersList.Add("FavoriteScripts")

        codeList.Add("gop")
        foldersList.Add("GammaOrganizer")

        codeList.Add("ltr")
        foldersList.Add("LibraryTrackRelink")

        codeList.Add("mid")
        foldersList.Add("MaterialIDOrganizer")

        codeList.Add("mrf")
        foldersList.Add("MergeAndRelink")

        codeList.Add("oid")
        foldersList.Add("ObjectIDOrganizer")

        codeList.Add("ocp")
        foldersList.Add("OneCopyPaste")

        codeList.Add("orf")
        foldersList.Add("OpenAndRelink")

        codeList.Add("rnm")
        foldersList.Add("RenderNodeManager")

        lv_licenses.BackColor = MaxColorsTranslator.mc.window
        lv_licenses.ForeColor = MaxColorsTranslator.mc.windowText

        ' Spaces are removed and case is lowered on both sides, so "Bitmap Tracking Resizing" and
        ' "BitmapTrackingResizing" compare equal and IndexOf returns the first entry.
        For i As Integer = 0 To foldersList.Count - 1
            foldersList(i) = foldersList(i).ToLower.Replace(" ", "")
        Next

        Dim licensesDir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Bradetix\"
        ' The Bradetix folder under common application data must exist, since GetDirectories throws
        ' otherwise.
        For Each dir As String In Directory.GetDirectories(licensesDir, "*")
            Dim i As Integer = foldersList.IndexOf(Path.GetFileName(dir).ToLower.Replace(" ", ""))
            If i > -1 Then
                Dim lcFilename As String = codeList(i).ToLower
                Dim lFile As String = ".dat"
                ' The "rnm" product's files end in ".data", and all others end in ".dat".
                If lcFilename = "rnm" Then lFile &= "a"

                Dim itLicenses As New ArrayList
                For Each lic In Directory.GetFiles(dir, codeList(i) & "*" & lFile)
                    Dim fName As String = Path.GetFileNameWithoutExtension(lic).ToLower
                    ' Keeps a file only if the name after the code is empty or all digits. For
                    ' code "btr", "btr.dat" and "btr2.dat" pass, but "btr_old.dat" fails, since
                    ' "_old" survives the digit removal.
                    If (fName.Count = lcFilename.Count) Or Regex.Replace(fName.Substring(lcFilename.Count), "[0-9]", "").Count = 0 Then
                        itLicenses.Add(lic)
                    End If
                Next
                If itLicenses.Count > 0 Then
                    ' One row per folder with at least one license. Tag holds that folder's paths,
                    ' which LicDeactivate collects.
                    lv_licenses.Items.Add(addSpaces(Path.GetFileName(dir)))
                    lv_licenses.Items(lv_licenses.Items.Count - 1).SubItems.Add("Ok")
                    lv_licenses.Items(lv_licenses.Items.Count - 1).Tag = itLicenses
                End If
            End If
        Next
    End Sub
    Private Sub lv_licenses_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lv_licenses.SelectedIndexChanged
        ' Clearing every selection keeps the list display-only.
        lv_licenses.SelectedItems.Clear()
    End Sub

    ''' <summary>
    ''' Returns False when no adapter is up or the ping fails or throws. Errors are swallowed by the
    ''' empty Catch.
    ''' </summary>
    Function IsConnectionAvailable() As Boolean

        Dim var As Boolean = False

        Try

            If My.Computer.Network.IsAvailable Then

                var = My.Computer.Network.Ping("www.google.com", 1000)
                
            Else
                var = False

            End If

        Catch

        End Try


        Return var

    End Function
    ''' <summary>
    ''' GetResponse throws on connection failures and on error statuses, so both reach the Catch and
    ''' return False.
    ''' </summary>
    Private Function IsConnectionAvailable2() As Boolean
        'if there is not  an active internet connection then we get an error and the function returns false
        Try
            Dim objWebReq As System.Net.WebRequest
            objWebReq = System.Net.WebRequest.Create("http://www.google.com/")
            Using objResp As System.Net.HttpWebResponse = objWebReq.GetResponse
                Return objResp.StatusCode = Net.HttpStatusCode.OK
            End Using
        Catch
            'if error return false
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Each run does one step of ActState and returns. Timer2 starts the next run once this one has
    ''' finished.
    ''' </summary>
    Private Sub BGW2_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGW2.DoWork
        Dim WebClient = New System.Net.WebClient
        Dim dn As String
        Select Case ActState
            Case 1
                If IsConnectionAvailable() = True Then
                    ActState = 2

                ElseIf IsConnectionAvailable2() = True Then
                    ActState = 2
                Else
                    ActStatus = "No internet connection. Please try again later."
                End If
                ' Clearing LastStat makes Timer2 write the message of the step just entered
                ' instead of appending a dot.
                LastStat = ""
            Case 2
                Try
                    dn = "&dn=" & CStr(deactivArr.Count)
                    For i = 0 To deactivArr.Count - 1
                        ' Replaces the second character of each code with "a", so "AB12345" is
                        ' sent as "Aa12345". Only element 0 changes.
                        deactivArr(i)(0) = deactivArr(i)(0).ToString.Remove(1, 1).Insert(1, "a")
                        dn += "&d" & CStr(i + 1) & "=" & deactivArr(i)(0)
                    Next

                    ' Query carries the count in dn, then d1 to dn with one code each, plus the
                    ' ActTime request name.
                    WebClient.DownloadString(PxmServer & "?o=request&ac=deactiv&s=" & Main_Var.SInfo.sc & "&v=" & Main_Var.SInfo.Version.ToString & "&u=" & PxMain.lEmail & "&t=" & ActTime & dn)
                    ActState = 3
                Catch
                    ActStatus = "Deactivation server not found...."
                End Try
                LastStat = ""
            Case 3
                Try
                    Dim ActResult As String = WebClient.DownloadString(PxmServer & "?o=check&file=" & ActTime)
                    ' Strips non-alphanumerics and lowercases the reply, so a reply such as
                    ' "True\r\n" still counts as "true". Any other reply keeps state 3 for another
                    ' poll.
                    ActResult = Regex.Replace(ActResult, "[^0-9a-zA-Z]", "").ToLower
                    If ActResult = "true" Then
                        ActState = 4
                        LastStat = ""
                    Else
                        ActState = 3
                    End If
                Catch
                End Try
            Case 4
                Try
                    ' DownloadFileAsync returns before the file is written. The one-second sleep
                    ' gives it time before state 6 checks for the file, and a missing file leads
                    ' to manual mode.
                    WebClient.DownloadFileAsync(New Uri(PxmServer & "?o=download&file=" & ActTime), dFile)
                    Thread.Sleep(1000)
                    ActState = 5
                Catch
                    ActStatus = "Downloading Deactivation code failed."
                End Try
                LastStat = ""
            Case 5
                ActState = 6
            Case 7
                ' Short pause so the "Done" state is visible before Timer2 closes the form in
                ' state 8.
                Thread.Sleep(700)
                ActState = 8
            Case 0
                Exit Sub
        End Select
    End Sub

    Private Sub Timer2_Tick(sender As System.Object, e As System.EventArgs) Handles Timer2.Tick
        Select Case ActState
            Case 1
                If Not StatusBar.Text = LastStat Then
                    StatusBar.Text = "Checking internet connection..."
                Else
                    StatusBar.Text = StatusBar.Text & "."
                End If
                LastStat = StatusBar.Text
            Case 2
                If Not StatusBar.Text = LastStat Then
                    StatusBar.Text = "Sending deactivations..."
                Else
                    StatusBar.Text = StatusBar.Text & "."
                End If
                LastStat = StatusBar.Text
            Case 3
                If Not StatusBar.Text = LastStat Then
                    StatusBar.Text = "Waiting for confirmation..."
                Else
                    StatusBar.Text = StatusBar.Text & "."
                End If
                LastStat = StatusBar.Text
                ' "Waiting for confirmation..." is 27 characters and gains one dot per tick, so
                ' the wait fails on the 24th dot, when the text reaches 51.
                If StatusBar.Text.Length > 50 Then
                    StatusBar.Text = "Automatic dectivation failed"
                    bn_aDeactivate.Text = "Deactivate"
                    Timer2.Stop()
                    ActStatus = ""
                End If
            Case 4
                If Not StatusBar.Text = LastStat Then
                    StatusBar.Text = "Downloading confirmation..."
                Else
                    StatusBar.Text = StatusBar.Text & "."
                End If
                LastStat = StatusBar.Text
            Case 6
                ' File.Delete below does not throw when the file is absent, so both branches end
                ' here.
                If File.Exists(dFile) Then
                    MsgBox(File.ReadAllText(dFile))
                    StatusBar.Text = "You can activate on new PC now"
                    bn_aDeactivate.Text = "Done"
                    ActState = 7
                Else
                    StatusBar.Text = "Please send dectivation codes by email"
                    ActState = 0
                    ManualDeactivation()
                End If
                File.Delete(dFile)
            Case 8
                Me.Close()
            Case 0
        End Select

        ' With no error, the next worker step starts as soon as the previous one is idle. In state
        ' 0 the worker returns at once.
        If ActStatus = "" Then
            If Not BGW2.IsBusy Then
                If ActState = 3 Then
                    ' While waiting, the server is polled only at even lengths from 34 to 50,
                    ' which is every other tick and nine polls in all. The failure text is 28
                    ' characters, so it starts no poll.
                    If StatusBar.Text.Length > 33 And (StatusBar.Text.Length And 1) = 0 Then
                        BGW2.RunWorkerAsync()
                    End If
                Else
                    BGW2.RunWorkerAsync()
                End If
            End If
        Else
            StatusBar.Text = ActStatus
            bn_aDeactivate.Text = bn_aDeacTxt
            bn_mDeactivate.Enabled = True
            Timer2.Stop()
            ActStatus = ""
            ManualDeactivation()
        End If
    End Sub

    ''' <summary>
    ''' Lays a read-only text box over the license list and shrinks the list to zero, then shows the
    ''' codes. The automatic button is moved off screen, and the manual button relabeled;
    ''' mDeactivate_Click then copies, because deactivTxt is filled.
    ''' </summary>
    Private Sub ManualDeactivation()
        Timer2.Stop()
        Dim txtBox As New TextBox
        txtBox.ReadOnly = True
        txtBox.Size = lv_licenses.Size
        txtBox.Location = lv_licenses.Location
        txtBox.BackColor = lv_licenses.BackColor
        txtBox.ForeColor = lv_licenses.ForeColor
        txtBox.Multiline = True
        txtBox.BorderStyle = BorderStyle.None

        lv_licenses.Size = New Point(0, 0)
        Me.Controls.Add(txtBox)
        txtBox.Text = deactivTxt
        lb_Max_Warning.Text = ""

        lb_Max1.Text = ""
        ' Singular wording is used when either count is 1.
        If deactivArr.Count = 1 Or lv_licenses.Items.Count = 1 Then
            lb_Max1.Text &= "1 of 1 licenses is removed from this computer." & vbNewLine & vbNewLine & vbNewLine
            lb_Max1.Text &= "To unlock it on Bradetix server, please send" & vbNewLine & "deactivation code to deactivation@licensing.example"
        Else
            lb_Max1.Text &= deactivArr.Count.ToString & " of " & lv_licenses.Items.Count.ToString & " licenses are removed from this computer." & vbNewLine & vbNewLine & vbNewLine
            lb_Max1.Text &= "To unlock them on Bradetix server, please send" & vbNewLine & "deactivation codes to deactivation@licensing.example"
        End If
        bn_mDeactivate.Text = "Copy to Clipboad"
        bn_aDeactivate.Location = New Point(0, -100)
    End Sub
    Private Sub LicDeactivate(method As String)
        ' Set on every call, including the Cancel and Done clicks, which also ask for confirmation
        ' and call DeactivMultiple again before the button text picks the action.
        ActTime = DateTime.UtcNow.ToBinary.ToString
        Dim answer As MsgBoxResult = MsgBox("Are you sure you want to DEACTIVATE ALL Bradetix licenses from this computer?", MsgBoxStyle.YesNo, "Deactivate All")
        If answer = MsgBoxResult.Yes Then
            Dim pathsList As New ArrayList

            For i As Integer = 0 To lv_licenses.Items.Count - 1
                If lv_licenses.Items(i).Tag.count > 0 Then
                    pathsList.Add(lv_licenses.Items(i).Tag)
                End If
            Next

            ' Each result line reads "type=value". Type "c" is a deactivation code, and "e" and
            ' "s" fill deactivEmail and deactivSn. Every value also goes into deactivTxt.
            Dim result As ArrayList = New D().DeactivMultiple(pathsList)

            deactivTxt = ""

            'result: code=instCode
            For index = 0 To result.Count - 1
                Dim spl() As String = result(index).ToString.Split("="c)
                Dim dtype As String = ""
                Dim multiple As String = ""
                If spl.Count > 0 Then
                    dtype = spl(0)
                    multiple = spl(1)
                End If
                deactivTxt += multiple & vbNewLine
                If Not dtype = "c" Then
                    If dtype = "e" Then
                        deactivEmail = multiple
                    End If
                    If dtype = "s" Then
                        deactivSn = multiple
                    End If
                Else
                    deactivArr.Add(New String() {multiple, multiple})
                    ' Takes the three characters from index 2 as the product code CloseAllBradetix
                    ' matches on. Codes must have at least five characters.
                    deactivSrc.Add(multiple.Substring(2, 3).ToLower)
                End If
            Next
            ' Nothing else happens unless at least one code came back.
            If deactivArr.Count > 0 Then

                If method = "auto" Then
                    ' The button caption doubles as the automatic flow's state: the original
                    ' caption starts at state 1, "Cancel" stops and falls back to manual, and
                    ' "Done" closes.
                    Select Case bn_aDeactivate.Text
                        Case bn_aDeacTxt
                            ActState = 1
                            Timer2.Start()
                            StatusBar.Text = "Checking internet connection..."
                            bn_aDeactivate.Text = "Cancel"
                            bn_mDeactivate.Enabled = False
                        Case "Cancel"
                            ActState = 0
                            Timer2.Stop()
                            StatusBar.Text = "Deactivation canceled by user..."
                            bn_aDeactivate.Text = bn_aDeacTxt
                            bn_mDeactivate.Enabled = True
                            Try
                                BGW2.CancelAsync()
                            Catch
                            End Try
                            ManualDeactivation()
                        Case "Done"
                            Timer2.Stop()
                            Try
                                BGW2.CancelAsync()
                            Catch
                            End Try
                            Me.Close()
                    End Select

                Else
                    ManualDeactivation()
                End If
            Else
                MsgBox("Error - " & deactivArr.Count.ToString & " of " & lv_licenses.Items.Count.ToString & " were removed." & vbNewLine & vbNewLine & "Please contact bradetix for help.", MsgBoxStyle.OkOnly)
            End If
        End If
    End Sub
    Private Sub aDeactivate_Click(sender As Object, e As EventArgs) Handles bn_aDeactivate.Click
        LicDeactivate("auto")
    End Sub
    Private Sub mDeactivate_Click(sender As Object, e As EventArgs) Handles bn_mDeactivate.Click
        ' The first click runs manual deactivation, and later clicks copy the codes it produced.
        If deactivTxt.ToString = "" Then
            LicDeactivate("manual")
        Else
            Clipboard.SetText(deactivTxt)
        End If
    End Sub
    Private Sub Buy_Click(sender As System.Object, e As System.EventArgs)
        ' Process.Start with an address hands it to the system's default handler.
        System.Diagnostics.Process.Start(Main_Var.SInfo.web_Buy)
    End Sub
    Private Sub bn_DeactWWW_Click(sender As System.Object, e As System.EventArgs)
        Thread.Sleep(500)
    End Sub
    Private Sub Max_Button1_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs CloseAllBradetix when the form closes. When deactivSrc is empty nothing is sent.
    ''' </summary>
    Private Sub Me_Close(sender As Object, e As System.EventArgs) Handles Me.FormClosed
        CloseAllBradetix()
    End Sub

    Private Sub Max_Button1_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
