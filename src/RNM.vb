' Runs the main window that lists render nodes, polls their state and starts or stops render tasks
' on them. Nodes are shown either in a ListView or in a DataGridView, chosen by ListType, and the
' getValueDGLV, setValueDGLV and IndexOfDGLV helpers hide which one is active. Load registers the
' tasks in sett.v.AllTasks, fills sett.v.Nodes, loads settings, lays out the visible list and
' rebuilds sett.v.NodeTags, then starts TimerIN. Each tick paints the NodeTags into the grid and
' then starts bgWorkerIn to poll the nodes again. Buttons and context menus record the chosen task
' in TaskIx, which the menu handlers read later.
Imports System.Management
Imports System.IO
Imports System.ComponentModel
Imports System.Threading
Imports System.Text.RegularExpressions

Public Class RNM

#Region " >> ========================= INITIALIZE =========================  << "

    ''' <summary>
    ''' Holds "lv" or "dg". Load shows the ListView only for "lv" and uses the grid for any other
    ''' value, while the Select Case helpers below act only on the exact strings "lv" and "dg".
    ''' </summary>
    Public Shared ListType = "dg"
    ''' <summary>
    ''' Top-left corner shared by whichever list is visible. lvSize is only a default, because Load
    ''' recomputes it from the form width and the progress bar position.
    ''' </summary>
    Private lvLocation = New Point(3, 38)
    Private lvSize = New Point(638, 200)
    ''' <summary>
    ''' Picks between the custom colour scheme and the Windows colours in RNM_Create.
    ''' </summary>
    Private customTheme = True

    ''' <summary>
    ''' Resolved once, when the class is first touched.
    ''' </summary>
    Public Shared strHostName As String = System.Net.Dns.GetHostName()
    Public Shared strIPAddress As String = ""
    ''' <summary>
    ''' Names that stand for the local machine.
    ''' </summary>
    Public Shared localHost As List(Of String) = (New String() {"localhost", "."}).ToList()

    ' << ======================== >> Main Form Load
    Private Sub RNM_Create(sender As Object, e As EventArgs) Handles Me.HandleCreated
        ' HandleCreated fires before Load, so the colours are set before any list is filled and
        ' striped.
        If customTheme Then
            MaxColorsTranslator.calc_custom_px_colors()
            dn_Style.SetUIStyle(sender, 0D, Nothing)
        Else
            MaxColorsTranslator.WindowsColors()
        End If

        ' Only direct children of the form are visited. Each Button is handed in turn to
        ' dn_Style.button_style_borderless, and a button nested inside a panel is skipped.
        For Each c As Control In Me.Controls
            If TypeOf (c) Is Button Then
                dn_Style.button_style_borderless = c
            End If
        Next
    End Sub

    Private Sub RNM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs before Me.Text is set on the next line, so this form's own title cannot yet match
        ' the pattern.
        CheckForExistingInstance("Render Node Manager")

        ' Version is divided by 10000 and shown with two decimals. For example, 12500 gives 1.25,
        ' shown as "1.25".
        Me.Text = "Render Node Manager beta v" & ((New Main_Var).Version / 10000.0R).ToString("N2")

        StatusBar.Text = ""

        ' << ===== Hard Setting Task Drivers =====  << 
        sett.v.AllTasks.Add({"0", "VRay 2014", "true", "C:\Program Files\Autodesk\3ds Max 2014\vrayspawner2014.exe", "", "2014", "true"})
        ' Each task is a 7-slot string array. Slot 1 is the label used as a dialog title, slot 3
        ' is the executable path, slot 5 becomes pTag.mVer, and slot 6 decides whether every node
        ' gets a pTag for it. Positions in this list are the indices used by TaskIx, by the
        ' RlbTask handlers and by grid column 4+q.
        sett.v.AllTasks.Add({"1", "VRay 2016", "true", "C:\Program Files\Autodesk\3ds Max 2015\vrayspawner2016.exe", "", "2016", "true"})
        sett.v.AllTasks.Add({"2", "VRay 2018", "true", "C:\Program Files\Autodesk\3ds Max 2016\vrayspawner2018.exe", "", "2018", "true"})
        sett.v.AllTasks.Add({"3", "Corona", "true", "C:\Program Files (x86)\Corona\DrServer\DrServer.exe", "", "2016", "true"})
        sett.v.AllTasks.Add({"4", "Octane", "false", "C:\OctaneRender_2_13_win64\_run_installed_daemon.bat", "octane_slave_daemon.exe", "2016", "true"})
        sett.v.AllTasks.Add({"5", "Backburner 2016", "true", "", "", "", "false"})

        ' Node names come from the text in the first column of the items already placed in lv.
        For ii = 0 To lv.Items.Count - 1
            sett.v.Nodes.Add(lv.Items(ii).SubItems(0).Text)
        Next

        s.LoadSettings() ' load settings from txt if exists

        ' winScale defaults to 1.0. The limits are scaled on both axes but the current size only
        ' in width. For example, at 1.5 a maximum width of 800 becomes 1200 while the current
        ' height stays.
        If winScale > 1 Then
            MaximumSize = New Size(Me.MaximumSize.Width * winScale, Me.MaximumSize.Height * winScale)
            MinimumSize = New Size(Me.MinimumSize.Width * winScale, Me.MinimumSize.Height * winScale)
            Size = New Size(Size.Width * winScale, Me.Size.Height)
        End If

        ' Width is the form width minus 8. Height is the gap from the grid top down to the
        ' progress bar, which fits both lists because they share lvLocation.
        lvSize = New Point(Me.Size.Width - 8, ProgressBar1.Location.Y - dg.Location.Y)

        ' The hidden control is moved to y = -500 and unanchored, so resizing the form never
        ' brings it back into view. The shown control is anchored top, left and bottom, so it
        ' stretches vertically but keeps its width.
        If ListType = "lv" Then
            ' Falls back to the origin when lvLocation is Nothing.
            lv.Location = If(lvLocation, New Point)
            lv.Width = lvSize.X
            lv.Height = lvSize.Y

            dg.Location = New Point(0, -500)

            lv.Anchor = AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Top
            dg.Anchor = AnchorStyles.None
            ReloadLV()
        Else
            dg.Location = If(lvLocation, New Point)
            dg.Width = lvSize.X
            dg.Height = lvSize.Y

            lv.Location = New Point(0, -500)

            dg.Anchor = AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Top
            lv.Anchor = AnchorStyles.None
            ReloadDG()
        End If

        ' ==== Change Names of Xhange Paths and RNM settings ====
        LV_Func.ChangeLabels()

        ' ==== Start Remote Desktop Function ====
        TimerIN.Interval = 1000 '1sec
        ' Ticks once a second. TimerIN_Tick turns the timer off while it works and back on at the
        ' end.
        TimerIN.Enabled = True

        ' The licence check runs on the first tick, after Load has returned and the window is up.
        Timer1.Start()

    End Sub

    ' check if RNM is not already running
    Public Sub CheckForExistingInstance(ByVal titlePattern As String)
        ' A process matches when its main window title starts with titlePattern (IndexOf = 0) and
        ' its name is not devenv. A title that also contains the text tested on the next line is
        ' passed over. Each match brings that window forward, shows a warning and closes this
        ' form.
        Dim M As Process
        Dim s As String
        For Each M In Process.GetProcesses
            s = M.MainWindowTitle
            'if running from VisualStudio
            If (s.IndexOf(titlePattern) = 0) _
                    AndAlso (M.ProcessName <> "devenv") Then
                If (s.IndexOf("Notepad") <> -1) Then Continue For
                Try
                    ' Activation can throw, for example when the window is gone. The error is
                    ' dropped so the warning still appears.
                    AppActivate(M.Id)
                Catch ex As Exception
                End Try
                MessageBox.Show("Another instance / version of this program is already running",
                                "Multiple Instances Forbidden",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.Close()
            End If
        Next
    End Sub

#End Region

    'check if run ok
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Turned off first because the modal ShowDialog pumps messages, and a live timer would
        ' raise Tick again while the dialog is open.
        Timer1.Enabled = False
        'Check if everything is ok
        Dim licenceForm As Licence
        ' SSet starts False, so the licence dialog shows unless something sets it to True before
        ' the first tick.
        If Not SSet Then
            licenceForm = New Licence
            licenceForm.ShowDialog()
            licenceForm = Nothing
        End If
        'End check
        Timer1.Stop()

    End Sub

#Region " ========== << Controls Initialize >> ========== "
    'LV

    Public Sub ReloadLV()
        ' Rebuilds the rows and sett.v.NodeTags together, one fresh tag per node with no status.
        ' Nodes show blank until the poller fills their tags again. With no nodes, NodeTags is
        ' emptied but lv keeps its current items.
        Dim b As Boolean = False
        ' Shade for every second row. Because b starts False, rows 1, 3, 5 and so on are darkened.
        Dim lvClr = LV_Func.darkerBGColor(lv.BackColor, -7)
        sett.v.NodeTags.Clear()
        If sett.v.Nodes.Count > 0 Then

            ' drawing rows
            Dim lstItms As New List(Of ListViewItem)
            For Each node In sett.v.Nodes
                Dim row = New ListViewItem
                row.Text = node
                ' Adds one empty subitem per extra column so that SubItems(c) exists when
                ' setValueDGLV writes to it.
                If lv.Columns.Count > 1 Then
                    For i As Integer = 1 To lv.Columns.Count - 1
                        row.SubItems.Add("")
                    Next
                End If
                row.ForeColor = lv.ForeColor
                If b Then
                    row.BackColor = lvClr
                End If
                b = Not b
                lstItms.Add(row)
                sett.v.NodeTags.Add(New nTag() With {.NameIP = node, .Tasks = create_Tasks_list()})
            Next

            ' Suppresses redraw while all items are swapped at once.
            lv.BeginUpdate()
            lv.Items.Clear()
            lv.Items.AddRange(lstItms.ToArray())
            lv.EndUpdate()
        End If
    End Sub

    'DG
    Public Sub ReloadDG()
        ' Header text is centred from column 1 onward, so column 0, the node name, keeps its
        ' default alignment.
        dg.ScrollBars = ScrollBars.Vertical
        dg.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dg.ColumnHeadersHeight = 25
        For Ccol = 1 To dg.Columns.Count - 1
            dg.Columns(Ccol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        Dim b As Boolean = False
        Dim dgClr = LV_Func.darkerBGColor(dg.DefaultCellStyle.BackColor, -7)

        ' Stretches the last column to the remaining width. For example, a grid 630 wide whose
        ' other columns sum to 500 gets a last column of 130.
        Dim Xtot As Integer = 0
        If dg.Columns.Count > 1 Then
            For C = 0 To dg.Columns.Count - 2
                Xtot = Xtot + dg.Columns(C).Width
            Next
            dg.Columns(dg.Columns.Count - 1).Width = dg.Width - Xtot
        End If
        sett.v.NodeTags.Clear()
        dg.Rows.Clear()
        If sett.v.Nodes.Count > 0 And dg.Columns.Count > 0 Then
            ' Adds all the blank rows in one call, then fills them by index. Cell 0 gets the node
            ' name and the other cells are centred.
            dg.Rows.Add(sett.v.Nodes.Count)
            For i = 0 To sett.v.Nodes.Count - 1
                dg.Rows(i).Height = 20
                dg.Rows(i).Cells(0).Value = sett.v.Nodes(i)
                dg.Rows(i).Selected = False
                dg.Rows(i).DefaultCellStyle.ForeColor = dg.ForeColor
                If b Then dg.Rows(i).DefaultCellStyle.BackColor = dgClr
                b = Not b
                For j = 1 To dg.ColumnCount - 1
                    dg.Rows(i).Cells(j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Next j
                ' Same tag layout as in ReloadLV. Each tag is keyed by NameIP and gets the task
                ' list for this node.
                sett.v.NodeTags.Add(New nTag() With {.NameIP = sett.v.Nodes(i), .Tasks = create_Tasks_list()})
            Next
        End If
    End Sub


    ''' <summary>
    ''' Returns one pTag for each AllTasks entry whose slot 6 reads "true" in any letter case, in
    ''' AllTasks order. A tag's position q is the grid column 4+q that TimerIN_Tick fills.
    ''' rProcessName is the file name of slot 3 without its extension, so "...\DrServer.exe" gives
    ''' "DrServer", and an empty path gives "".
    ''' </summary>
    Private Function create_Tasks_list() As List(Of pTag)
        Dim t As New List(Of pTag)

        For i As Integer = 0 To sett.v.AllTasks.Count - 1
            If sett.v.AllTasks(i)(6).tolower = "true" Then
                t.Add(New pTag() _
                      With {.rEngine = "",
                            .rProcessName = System.IO.Path.GetFileNameWithoutExtension(sett.v.AllTasks(i)(3)),
                            .rVer = "",
                            .mVer = sett.v.AllTasks(i)(5)
                      })

            End If
        Next

        Return t

    End Function

#End Region


    Private Sub lv_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lv.KeyDown
        LV_Func.Shortcuts(sender, e)
    End Sub

    ''' <summary>
    ''' The argument e is typed Object so that one handler fits both the mouse and key event
    ''' signatures.
    ''' </summary>
    Private Sub lv_KeyMouseUp(sender As Object, e As Object) Handles lv.MouseUp, lv.KeyUp
        StatusBar.Text = "Selected: " & lv.SelectedItems.Count.ToString
    End Sub

    Private Sub dg_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dg.KeyDown
        LV_Func.Shortcuts(sender, e)
    End Sub

    Private Sub dg_KeyMouseUp(sender As Object, e As Object) Handles dg.MouseUp, dg.KeyUp
        ' Counts whole selected rows only. Single selected cells are not counted.
        StatusBar.Text = "Selected: " & dg.SelectedRows.Count.ToString
    End Sub

    ''' <summary>
    ''' A left click on empty grid area, outside any row or header, clears both the selection and
    ''' the current cell.
    ''' </summary>
    Private Sub dg_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dg.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If sender.HitTest(e.X, e.Y).Type = DataGridViewHitTestType.None Then
                sender.ClearSelection()
                sender.CurrentCell = Nothing
            End If
        End If
    End Sub

    Private Sub dg_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dg.ColumnWidthChanged
    End Sub

    ''' <summary>
    ''' Sorting moves rows, so the stripes are laid again from the top. Even rows are set back to
    ''' the default colour explicitly because they may still carry a stripe from before the sort.
    ''' This shade uses -10, whereas ReloadDG uses -7.
    ''' </summary>
    Private Sub dg_SortOrderChanged(sender As Object, e As EventArgs) Handles dg.Sorted
        Dim b As Boolean = False
        Dim dgClr = LV_Func.darkerBGColor(dg.DefaultCellStyle.BackColor, -10)
        For i = 0 To dg.Rows.Count - 1
            If b Then dg.Rows(i).DefaultCellStyle.BackColor = dgClr Else dg.Rows(i).DefaultCellStyle.BackColor = dg.DefaultCellStyle.BackColor
            b = Not b
        Next
    End Sub

    ''' <summary>
    ''' Reads the text of row i, column c from whichever control is active. A grid cell's Value is
    ''' converted to String on return.
    ''' </summary>
    Private Function getValueDGLV(ByVal i As Integer, ByVal c As Integer) As String
        Dim strx As String
        Select Case ListType
            Case "lv" : strx = lv.Items(i).SubItems(c).Text
            Case "dg" : strx = dg.Rows(i).Cells(c).Value
        End Select
        Return strx
    End Function

    ''' <summary>
    ''' Writes text to the active control. On the grid, columns 2 and 3 (CPU and RAM) also keep the
    ''' numeric Value in the cell's Tag. The ListView ignores Value.
    ''' </summary>
    Private Sub setValueDGLV(ByVal i As Integer, ByVal c As Integer, ByVal txt As String, Optional ByVal Value As Integer = 0)
        Select Case ListType
            Case "lv" : lv.Items(i).SubItems(c).Text = txt
            Case "dg"
                dg.Rows(i).Cells(c).Value = txt
                If c = 2 Or c = 3 Then
                    dg.Rows(i).Cells(c).Tag = Value
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Writes only when the text differs, so unchanged cells are not touched every second. Because
    ''' of this, the Tag value is refreshed only together with a change of text.
    ''' </summary>
    Private Sub updateDGLV(ByVal i As Integer, ByVal c As Integer, ByVal text As String, Optional ByVal Value As Integer = 0)
        If Not getValueDGLV(i, c) = text Then setValueDGLV(i, c, text, Value)
    End Sub

    ''' <summary>
    ''' Scans column si case-insensitively and returns the first matching row index, or -1. For
    ''' example, "node01" finds "Node01".
    ''' </summary>
    Private Function IndexOfDGLV(ByVal si As Integer, ByVal value As String) As Integer
        IndexOfDGLV = -1
        value = value.ToLower
        Select Case ListType
            Case "lv"
                For ii = 0 To lv.Items.Count - 1
                    If lv.Items(ii).SubItems(si).Text.ToString.ToLower = value Then
                        IndexOfDGLV = ii
                        Exit Function
                    End If
                Next
            Case "dg"
                For ii = 0 To dg.Rows.Count - 1
                    If dg.Rows(ii).Cells(si).Value.ToString.ToLower = value Then
                        IndexOfDGLV = ii
                        Exit Function
                    End If
                Next
        End Select
    End Function


    ''' <summary>
    ''' Read only by Load, which rescales the form when this is above 1.
    ''' </summary>
    Public winScale = 1.0
    ''' <summary>
    ''' Runs RemoteFunctions.getNodesStatus on a worker thread. TimerIN_Tick starts it only when it
    ''' is not already busy, so at most one poll runs at a time.
    ''' </summary>
    Private Sub bgWorkerIn_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerIn.DoWork
        RemoteFunctions.getNodesStatus()
    End Sub

#Region "-- AutoButtonsOnTimer --"
    ''' <summary>
    ''' Paints the latest NodeTags into the grid, then starts the next poll. The grid therefore
    ''' shows the results of the previous poll.
    ''' </summary>
    Private Sub TimerIN_Tick(sender As Object, e As System.EventArgs) Handles TimerIN.Tick
        TimerIN.Enabled = False

        For i As Integer = 0 To sett.v.NodeTags.Count - 1
            Dim nt As nTag = sett.v.NodeTags(i)
            ' In VB, a String equal to Nothing also equals "", so nodes with a missing or empty
            ' status are skipped and their rows keep their old text.
            If Not nt.status = Nothing Then

                Dim cel = IndexOfDGLV(0, nt.NameIP)
                If cel > -1 Then
                    ' Any failure in this block abandons the rest of this node's row and the loop
                    ' moves on. Examples are a uCPU with no digits, which CInt cannot convert, or
                    ' a task index past the last column.
                    Try
                        updateDGLV(cel, 1, nt.status.ToString, 0)

                        If nt.status.ToString() = "On" Then
                            ' Keeps only the digits and clamps the number to 1..100. For example,
                            ' "37%" gives 37, "0%" gives 1 and "250" gives 100.
                            Dim CPU As Integer = Math.Min(Math.Max(CInt(Regex.Replace(nt.uCPU, "[^0-9]", "")), 1), 100)
                            updateDGLV(cel, 2, nt.uCPU.ToString, CPU)
                            ' Percentage used: uRAM "6" and tRAM "16" give 37.5, which Math.Round
                            ' makes 38, and the text shows "6 of 16GB".
                            updateDGLV(cel, 3, nt.uRAM.ToString & " of " & nt.tRAM.ToString & "GB", Math.Round(100.0R * CSng(nt.uRAM) / CSng(nt.tRAM), 0))
                            'update RNM Server status
                            For q = 0 To nt.Tasks.Count - 1
                                Dim pTag = nt.Tasks(q)
                                updateDGLV(cel, 4 + q, pTag.rStat.ToString, 0)
                            Next

                        Else
                            ' For any status other than "On", the CPU and RAM cells are blanked
                            ' and every task column shows "-".
                            updateDGLV(cel, 2, "", 0)
                            updateDGLV(cel, 3, "", 0)
                            For q = 0 To nt.Tasks.Count - 1
                                updateDGLV(cel, 4 + q, "-", 0)
                            Next
                        End If
                    Catch
                    End Try
                End If
            End If

        Next

        ' Started after painting and skipped when the worker is still busy.
        If Not bgWorkerIn.IsBusy Then bgWorkerIn.RunWorkerAsync()

        TimerIN.Enabled = True
    End Sub
#End Region

    ' ==================== >> Start Task From Menu & Buttons
    Public taskButtons As New ArrayList
    ''' <summary>
    ''' Index into sett.v.AllTasks of the task last chosen. It is -1 until a task button or label
    ''' sets it.
    ''' </summary>
    Public TaskIx As Integer = -1
    Public IPs As Integer = 3
    ''' <summary>
    ''' Read by Timer1_Tick to decide whether the licence dialog is shown.
    ''' </summary>
    Public SSet As Boolean = False
    ''' <summary>
    ''' Loaded in Load and saved in me_onClose.
    ''' </summary>
    Private s = New Settings()
    ''' <summary>
    ''' A single dialog instance reused each time bn_Settings is clicked.
    ''' </summary>
    Public settDialog = New sWin
    ''' <summary>
    ''' The Tag of the sender must hold the AllTasks index of the task.
    ''' </summary>
    Public Sub StartTask_Click(sender As Object, e As EventArgs)
        TaskIx = sender.tag
        RemoteFunctions.StartRemoteProcess(sett.v.AllTasks(TaskIx))
    End Sub
    Public Sub StopTask_Click(sender As Object, e As EventArgs)
        TaskIx = sender.tag
        RemoteFunctions.StopRemoteProcess(sett.v.AllTasks(TaskIx))
    End Sub
    Public Sub DRSettings_Click(sender As Object, e As EventArgs)
        TaskIx = sender.tag
        DRSettings()
    End Sub

    ' ==================== >> DR Settings ====================
    Private Sub DRSettings()
        ' When remMethod is 0, only the setup steps are shown and nothing else happens.
        If sett.v.remMethod = 0 Then
            MsgBox("This function works only with RNM Server method:" & vbCrLf & vbCrLf &
                    "1. switch to RNM Server method and set Exchange network folder" & vbCrLf &
                    "2. start RNM Server on nodes + worskations" & vbCrLf &
                    "3. set in RNM Servers same Exchange network folder")
            Exit Sub
        End If

        ' A selection in either control counts, including the one that is hidden.
        If lv.SelectedItems.Count = 0 And dg.SelectedRows.Count = 0 Then StatusBar.Text = "Please select at least one node or workstation." : Exit Sub
        Dim DRX As New DR_Settings
        DRX.Text = sett.v.AllTasks(TaskIx)(1).ToString
        DRX.Height = Me.Height
        ' Opens just right of the main window, at the same height.
        DRX.Location = New Point((Me.Location.X + Me.Width), Me.Location.Y)
        DRX.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        DRX.Dispose()
    End Sub

#Region " ==================== >> Custom Menu Strip ==================== "
    Private Sub RestartNode_Click(sender As Object, e As EventArgs) Handles bn_RestartNode.Click
        RemoteFunctions.RestartNode()
    End Sub

    Private Sub ShutDownNode_Click(sender As Object, e As EventArgs) Handles bn_ShutdownNode.Click
        RemoteFunctions.ShutDownNode()
    End Sub

    ' MouseUp alone serves both buttons: a left click also raises Click, which would open each
    ' viewer a second time.
    Private Sub VNC_Viewer_Click(sender As Object, e As MouseEventArgs) Handles VNC_Viewer.MouseUp

        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                ' The step is 100 divided by the number of nodes, converted to Integer. For
                ' example, 3 nodes give 33 each and 6 nodes give 17. The viewer is launched with
                ' the node name as its only argument and is not waited for.
                If File.Exists(sett.v.vncPath) Then

                    Dim ProgStep As Integer
                    ' The nodes selected in the list on screen.
                    Dim selected As List(Of String) = RemoteFunctions.getSelectedNodes()
                    If selected.Count > 0 Then
                        ProgStep = 100 / selected.Count
                    Else
                        ProgStep = 1
                    End If
                    ProgressBar1.Step = ProgStep
                    For i As Integer = 0 To selected.Count - 1
                        Dim lvNode As String = selected(i)

                        ProgressBar1.PerformStep()
                        StatusBar.Text = lvNode
                        Shell(sett.v.vncPath & " " & lvNode, AppWinStyle.NormalFocus)
                    Next
                    ' The bar and status text are reset once every viewer has been launched.
                    ProgressBar1.Value = 0
                    StatusBar.Text = ""
                Else
                    MsgBox("VNC viewer path is not correct...")
                End If

            Case Windows.Forms.MouseButtons.Right
                ' Index 100 opens the path dialog on the VNC viewer's path.
                ChangePath(100)
        End Select

    End Sub

#Region " ======= Remote Desktop ======= "
    Private Sub RD_start_RemoteDesktop_Click(sender As System.Object, e As System.EventArgs) Handles Start_RemoteDesktop.Click
        RemoteFunctions.Start_RemoteDesktop()
    End Sub

    Private Sub RDP_stop_Click(sender As System.Object, e As System.EventArgs) Handles RDP_stop.Click
        RemoteFunctions.Stop_RemoteDesktop()
    End Sub

#End Region

    Private Sub PxmLink_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles PxmLink.LinkClicked
        Process.Start("http://www.fernbrook.example")
    End Sub

    ''' <summary>
    ''' The same sWin instance is shown each time.
    ''' </summary>
    Private Sub bn_Settings_Click(sender As Object, e As EventArgs) Handles bn_Settings.Click
        settDialog.ShowDialog()
    End Sub

#Region "Context Menu's"

    ''' <summary>
    ''' Focus returns to lv so the new selection is drawn as active.
    ''' </summary>
    Private Sub Button_S_All_Click(sender As Object, e As EventArgs)
        For ii = 0 To lv.Items.Count - 1
            lv.Items(ii).Selected = True
        Next
        lv.Focus()
    End Sub

    Private Sub Select_None_Click(sender As Object, e As EventArgs)
        lv.SelectedItems.Clear()
        lv.Focus()
    End Sub

    Private Sub Button_S_Invert_Click(sender As Object, e As EventArgs)
        For ii = 0 To lv.Items.Count - 1
            If lv.Items(ii).Selected = True Then
                lv.Items(ii).Selected = False
            Else
                lv.Items(ii).Selected = True
            End If
        Next
        lv.Focus()
    End Sub

    ''' <summary>
    ''' Selects the items at indices 4 through 8, the fifth to the ninth.
    ''' </summary>
    Private Sub ButtonS_206_210_Click(sender As Object, e As EventArgs)
        For ii = 4 To 8
            lv.Items(ii).Selected = True
        Next
    End Sub
#End Region


    ' ==================== >> Change Path ==================== 
    Private Function ChangeProcessPath(ByVal processPath As String, ByVal processName As String)
        Dim pathDialog As New OpenFileDialog()
        pathDialog.Title = "Select " & processName
        pathDialog.InitialDirectory = IO.Path.GetDirectoryName(processPath)
        pathDialog.Filter = ".exe (*.exe)|*.exe"
        pathDialog.FilterIndex = 1
        ' Puts the process's current directory back after the dialog closes.
        pathDialog.RestoreDirectory = True

        If pathDialog.ShowDialog() = DialogResult.OK Then
            Return pathDialog.FileName
        Else
            Return processPath
        End If
    End Function

    Private Sub ChangePath(ByVal i As Integer)
        Dim xPath As New Paths
        ' Only indexes below 100 refer to an AllTasks entry. 100 is the VNC viewer, whose path sits
        ' in slot 3 as in the old [Paths100] section.
        If i < 100 Then
            xPath.Task = sett.v.AllTasks(i)
        Else
            xPath.Task = {i.ToString, "VNC Viewer", "true", sett.v.vncPath, "", "", "true"}
        End If
        ' Opens slightly offset from the main window's top-left corner.
        xPath.Location = New Point(Location.X + 1, Location.Y + 30)
        xPath.ShowDialog()
    End Sub

    'context menu strip 2
    Public Sub ctx_mnuChangePaths(sender As Object, e As EventArgs) Handles mnuChangePaths.Click
        ' TaskIx was set by RegisterContextMenu when the right click opened this menu.
        ChangePath(TaskIx)
    End Sub

    ''' <summary>
    ''' Has no selection check of its own. RegisterContextMenu disables this item when no node is
    ''' selected.
    ''' </summary>
    Public Sub ctx_mnuDRSettings(sender As Object, e As EventArgs) Handles mnuDRSettings.Click
        If sett.v.remMethod = 0 Then
            MsgBox("This function works only with RNM Server method:" & vbCrLf & vbCrLf &
                    "1. switch to RNM Server method and set Exchange network folder" & vbCrLf &
                    "2. start RNM Server on nodes + worskations" & vbCrLf &
                    "3. set in RNM Servers same Exchange network folder")
            Exit Sub
        End If
        Dim DRSx As New DR_Settings
        DRSx.Text = sett.v.AllTasks(TaskIx)(1).ToString
        DRSx.Height = Me.Height
        DRSx.Location = New Point((Me.Location.X + Me.Width), Me.Location.Y)
        DRSx.ShowDialog()
        DRSx.Dispose()
    End Sub

#Region "Register Context Menu"
    ''' <summary>
    ''' mnuChangePaths is item 0 and mnuDRSettings is item 1. The text of item 1 is set each time
    ''' the menu is registered.
    ''' </summary>
    Private WithEvents mnuChangePaths As New System.Windows.Forms.MenuItem("Change Paths")
    Private WithEvents mnuDRSettings As New System.Windows.Forms.MenuItem
    ''' <summary>
    ''' One menu shared by all six task labels. RegisterContextMenu edits item 1 by its index.
    ''' </summary>
    Public cntxtMenu As New ContextMenu({mnuChangePaths, mnuDRSettings})

    ''' <summary>
    ''' Acts only on a right mouse-up. It attaches the shared menu to the clicked control and
    ''' records ix in TaskIx for the menu handlers.
    ''' </summary>
    Public Sub RegisterContextMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal ix As Integer)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            sender.ContextMenu = cntxtMenu
            ' Menu item 1 is labelled for VRay when the task path contains "vrayspawner". It is
            ' disabled when no node is selected in the list on screen.
            If sett.v.AllTasks(ix)(3).ToString.ToLower.IndexOf("vrayspawner") > -1 Then
                sender.ContextMenu.MenuItems(1).text = "VRaySpawner Settings"
            Else
                sender.ContextMenu.MenuItems(1).text = "Distributed Settings"
            End If

            If RemoteFunctions.getSelectedNodes().Count = 0 Then
                sender.ContextMenu.MenuItems(1).Enabled = False
            Else
                sender.ContextMenu.MenuItems(1).Enabled = True
            End If
            TaskIx = ix
        End If
    End Sub
    ''' <summary>
    ''' Labels 1 to 6 map to AllTasks indices 0 to 5, in the same order as the tasks added in Load.
    ''' </summary>
    Private Sub RlbTask1_Click(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        RegisterContextMenu(sender, e, 0)
    End Sub
    Private Sub RlbTask2_Click(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        RegisterContextMenu(sender, e, 1)
    End Sub
    Private Sub RlbTask3_Click(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        RegisterContextMenu(sender, e, 2)
    End Sub
    Private Sub RlbTask4_Click(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        RegisterContextMenu(sender, e, 3)
    End Sub
    Private Sub RlbTask5_Click(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        RegisterContextMenu(sender, e, 4)
    End Sub
    Private Sub RlbTask6_Click(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        RegisterContextMenu(sender, e, 5)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Settings are written when the form starts closing.
    ''' </summary>
    Private Sub me_onClose(sender As Object, e As EventArgs) Handles Me.FormClosing
        s.SaveOnClose()
    End Sub


    ''' <summary>
    ''' One record per node in sett.v.NodeTags. It is a Structure, so reading a list element gives a
    ''' copy and changes to that copy do not reach the list. Tasks is a List, though, so a copy
    ''' still shares it.
    ''' </summary>
    Public Structure nTag
        Public test As String 'net send / process title
        ''' <summary>
        ''' Key matched case-insensitively against grid column 0 by IndexOfDGLV.
        ''' </summary>
        Public NameIP As String 'key
        Public name As String
        Public IP As String
        Public groups As List(Of String)
        Public nw As String
        Public timeStamp As String
        Public lastOn As DateTime
        ''' <summary>
        ''' The value "On" makes TimerIN_Tick show CPU, RAM and task states. Any other non-empty
        ''' value blanks them.
        ''' </summary>
        Public status As String
        Public everyOut As Integer
        ''' <summary>
        ''' Stored as text. uCPU is reduced to its digits, and uRAM and tRAM go through CSng to
        ''' compute the RAM percentage.
        ''' </summary>
        Public uCPU As String
        Public tRAM As String
        Public uRAM As String
        Public Tasks As List(Of pTag)
    End Structure

    ''' <summary>
    ''' One record per node and enabled task, built by create_Tasks_list. Its rStat is shown in grid
    ''' column 4 plus its position in Tasks.
    ''' </summary>
    Public Structure pTag
        Public rEngine As String 'Render engine name
        Public rProcessName As String
        Public rVer As String 'Render engine version
        Public mVer As String
        Public rStat As String
        Public rFrom As String
        Public ruCPU As String
        Public ruRAM As String
    End Structure

End Class
