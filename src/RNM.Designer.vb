<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RNM
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RNM))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("localhost")
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(".")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("192.168.1.101")
        DataGridViewCellStyle1 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle3 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle4 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle2 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.bn_Start_Task_0 = New System.Windows.Forms.Button()
        Me.Start_RemoteDesktop = New System.Windows.Forms.Button()
        Me.StatusBar = New System.Windows.Forms.Label()
        Me.bn_RestartNode = New System.Windows.Forms.Button()
        Me.PxmLink = New System.Windows.Forms.LinkLabel()
        Me.bn_Stop_Task_0 = New System.Windows.Forms.Button()
        Me.RDP_stop = New System.Windows.Forms.Button()
        Me.VNC_Viewer = New System.Windows.Forms.Button()
        Me.bn_ShutdownNode = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FBDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.bn_Settings = New System.Windows.Forms.Button()
        Me.bn_DRSettings_Task_0 = New System.Windows.Forms.Button()
        Me.bgWorkerIn = New System.ComponentModel.BackgroundWorker()
        Me.TimerIN = New System.Windows.Forms.Timer(Me.components)
        Me.lv = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader()
        Me.dg = New System.Windows.Forms.DataGridView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DataGridViewProgressColumn1 = New DataGridViewProgressColumn()
        Me.ProgressBar1 = New Max_ProgressBar()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New DataGridViewProgressColumn()
        Me.Column4 = New DataGridViewProgressColumn()
        Me.Task0 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Task1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Task2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Task3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Task4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bn_Start_Task_0
        '
        Me.bn_Start_Task_0.BackColor = System.Drawing.SystemColors.Control
        Me.bn_Start_Task_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bn_Start_Task_0.ForeColor = System.Drawing.SystemColors.Control
        Me.bn_Start_Task_0.Image = CType(resources.GetObject("bn_Start_Task_0.Image"), System.Drawing.Image)
        Me.bn_Start_Task_0.Location = New System.Drawing.Point(331, 9)
        Me.bn_Start_Task_0.Margin = New System.Windows.Forms.Padding(0)
        Me.bn_Start_Task_0.Name = "bn_Start_Task_0"
        Me.bn_Start_Task_0.Size = New System.Drawing.Size(32, 30)
        Me.bn_Start_Task_0.TabIndex = 6
        Me.bn_Start_Task_0.UseVisualStyleBackColor = False
        '
        'Start_RemoteDesktop
        '
        Me.Start_RemoteDesktop.BackColor = System.Drawing.SystemColors.Control
        Me.Start_RemoteDesktop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Start_RemoteDesktop.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Start_RemoteDesktop.ForeColor = System.Drawing.SystemColors.Control
        Me.Start_RemoteDesktop.Image = CType(resources.GetObject("Start_RemoteDesktop.Image"), System.Drawing.Image)
        Me.Start_RemoteDesktop.Location = New System.Drawing.Point(5, 9)
        Me.Start_RemoteDesktop.Margin = New System.Windows.Forms.Padding(4)
        Me.Start_RemoteDesktop.Name = "Start_RemoteDesktop"
        Me.Start_RemoteDesktop.Size = New System.Drawing.Size(35, 32)
        Me.Start_RemoteDesktop.TabIndex = 0
        Me.Start_RemoteDesktop.UseVisualStyleBackColor = False
        '
        'StatusBar
        '
        Me.StatusBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StatusBar.AutoSize = True
        Me.StatusBar.BackColor = System.Drawing.SystemColors.Control
        Me.StatusBar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.StatusBar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StatusBar.Location = New System.Drawing.Point(5, 309)
        Me.StatusBar.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(73, 17)
        Me.StatusBar.TabIndex = 10
        Me.StatusBar.Text = "Status bar"
        '
        'bn_RestartNode
        '
        Me.bn_RestartNode.BackColor = System.Drawing.SystemColors.Control
        Me.bn_RestartNode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bn_RestartNode.ForeColor = System.Drawing.SystemColors.Control
        Me.bn_RestartNode.Image = CType(resources.GetObject("bn_RestartNode.Image"), System.Drawing.Image)
        Me.bn_RestartNode.Location = New System.Drawing.Point(128, 9)
        Me.bn_RestartNode.Margin = New System.Windows.Forms.Padding(4)
        Me.bn_RestartNode.Name = "bn_RestartNode"
        Me.bn_RestartNode.Size = New System.Drawing.Size(35, 32)
        Me.bn_RestartNode.TabIndex = 3
        Me.bn_RestartNode.UseVisualStyleBackColor = False
        '
        'PxmLink
        '
        Me.PxmLink.AccessibleDescription = ""
        Me.PxmLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PxmLink.AutoSize = True
        Me.PxmLink.ForeColor = System.Drawing.Color.FromArgb(0, 150, 200)
        Me.PxmLink.LinkColor = System.Drawing.Color.FromArgb(0, 150, 200)
        Me.PxmLink.Location = New System.Drawing.Point(782, 306)
        Me.PxmLink.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PxmLink.Name = "PxmLink"
        Me.PxmLink.Size = New System.Drawing.Size(69, 17)
        Me.PxmLink.TabIndex = 16
        Me.PxmLink.TabStop = True
        Me.PxmLink.Text = "Fernbrook"
        '
        'bn_Stop_Task_0
        '
        Me.bn_Stop_Task_0.BackColor = System.Drawing.SystemColors.Control
        Me.bn_Stop_Task_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bn_Stop_Task_0.ForeColor = System.Drawing.SystemColors.Control
        Me.bn_Stop_Task_0.Image = CType(resources.GetObject("bn_Stop_Task_0.Image"), System.Drawing.Image)
        Me.bn_Stop_Task_0.Location = New System.Drawing.Point(357, 9)
        Me.bn_Stop_Task_0.Margin = New System.Windows.Forms.Padding(4)
        Me.bn_Stop_Task_0.Name = "bn_Stop_Task_0"
        Me.bn_Stop_Task_0.Size = New System.Drawing.Size(32, 30)
        Me.bn_Stop_Task_0.TabIndex = 7
        Me.bn_Stop_Task_0.UseVisualStyleBackColor = False
        '
        'RDP_stop
        '
        Me.RDP_stop.BackColor = System.Drawing.SystemColors.Control
        Me.RDP_stop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RDP_stop.ForeColor = System.Drawing.SystemColors.Control
        Me.RDP_stop.Image = CType(resources.GetObject("RDP_stop.Image"), System.Drawing.Image)
        Me.RDP_stop.Location = New System.Drawing.Point(39, 9)
        Me.RDP_stop.Margin = New System.Windows.Forms.Padding(4)
        Me.RDP_stop.Name = "RDP_stop"
        Me.RDP_stop.Size = New System.Drawing.Size(35, 32)
        Me.RDP_stop.TabIndex = 1
        Me.RDP_stop.UseVisualStyleBackColor = False
        '
        'VNC_Viewer
        '
        Me.VNC_Viewer.BackColor = System.Drawing.SystemColors.Control
        Me.VNC_Viewer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.VNC_Viewer.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.VNC_Viewer.ForeColor = System.Drawing.SystemColors.Control
        Me.VNC_Viewer.Image = CType(resources.GetObject("VNC_Viewer.Image"), System.Drawing.Image)
        Me.VNC_Viewer.Location = New System.Drawing.Point(76, 9)
        Me.VNC_Viewer.Margin = New System.Windows.Forms.Padding(4)
        Me.VNC_Viewer.Name = "VNC_Viewer"
        Me.VNC_Viewer.Size = New System.Drawing.Size(35, 32)
        Me.VNC_Viewer.TabIndex = 2
        Me.VNC_Viewer.UseVisualStyleBackColor = False
        '
        'bn_ShutdownNode
        '
        Me.bn_ShutdownNode.BackColor = System.Drawing.SystemColors.Control
        Me.bn_ShutdownNode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bn_ShutdownNode.ForeColor = System.Drawing.SystemColors.Control
        Me.bn_ShutdownNode.Image = CType(resources.GetObject("bn_ShutdownNode.Image"), System.Drawing.Image)
        Me.bn_ShutdownNode.Location = New System.Drawing.Point(156, 9)
        Me.bn_ShutdownNode.Margin = New System.Windows.Forms.Padding(4)
        Me.bn_ShutdownNode.Name = "bn_ShutdownNode"
        Me.bn_ShutdownNode.Size = New System.Drawing.Size(35, 32)
        Me.bn_ShutdownNode.TabIndex = 4
        Me.bn_ShutdownNode.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.bn_ShutdownNode.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'bn_Settings
        '
        Me.bn_Settings.BackColor = System.Drawing.SystemColors.Control
        Me.bn_Settings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bn_Settings.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.bn_Settings.ForeColor = System.Drawing.SystemColors.Control
        Me.bn_Settings.Image = CType(resources.GetObject("bn_Settings.Image"), System.Drawing.Image)
        Me.bn_Settings.Location = New System.Drawing.Point(224, 9)
        Me.bn_Settings.Margin = New System.Windows.Forms.Padding(4)
        Me.bn_Settings.Name = "bn_Settings"
        Me.bn_Settings.Size = New System.Drawing.Size(35, 32)
        Me.bn_Settings.TabIndex = 5
        Me.bn_Settings.UseCompatibleTextRendering = True
        Me.bn_Settings.UseVisualStyleBackColor = True
        '
        'bn_DRSettings_Task_0
        '
        Me.bn_DRSettings_Task_0.BackColor = System.Drawing.SystemColors.Control
        Me.bn_DRSettings_Task_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bn_DRSettings_Task_0.ForeColor = System.Drawing.SystemColors.Control
        Me.bn_DRSettings_Task_0.Image = CType(resources.GetObject("bn_DRSettings_Task_0.Image"), System.Drawing.Image)
        Me.bn_DRSettings_Task_0.Location = New System.Drawing.Point(385, 9)
        Me.bn_DRSettings_Task_0.Margin = New System.Windows.Forms.Padding(4)
        Me.bn_DRSettings_Task_0.Name = "bn_DRSettings_Task_0"
        Me.bn_DRSettings_Task_0.Size = New System.Drawing.Size(32, 30)
        Me.bn_DRSettings_Task_0.TabIndex = 8
        Me.bn_DRSettings_Task_0.UseVisualStyleBackColor = False
        '
        'TimerIN
        '
        Me.TimerIN.Interval = 1000
        '
        'lv
        '
        Me.lv.BackColor = System.Drawing.SystemColors.Window
        Me.lv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lv.CheckBoxes = True
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader13})
        Me.lv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lv.FullRowSelect = True
        Me.lv.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lv.HideSelection = False
        ListViewItem1.StateImageIndex = 0
        ListViewItem2.StateImageIndex = 0
        ListViewItem3.StateImageIndex = 0
        Me.lv.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3})
        Me.lv.Location = New System.Drawing.Point(4, 169)
        Me.lv.Margin = New System.Windows.Forms.Padding(4)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(851, 123)
        Me.lv.TabIndex = 62
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name / IP"
        Me.ColumnHeader1.Width = 94
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Status"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader2.Width = 43
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "CPU"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader3.Width = 42
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "RAM"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader4.Width = 54
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "GPU"
        Me.ColumnHeader5.Width = 0
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "VRAM"
        Me.ColumnHeader6.Width = 0
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Tag = "Task0"
        Me.ColumnHeader7.Text = "Task0"
        Me.ColumnHeader7.Width = 65
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Tag = "Task1"
        Me.ColumnHeader8.Text = "Task1"
        Me.ColumnHeader8.Width = 65
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Tag = "Task2"
        Me.ColumnHeader9.Text = "Task2"
        Me.ColumnHeader9.Width = 65
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Tag = "Task3"
        Me.ColumnHeader10.Text = "Task3"
        Me.ColumnHeader10.Width = 65
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Task4"
        Me.ColumnHeader11.Width = 65
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Tag = "Task5"
        Me.ColumnHeader13.Text = "Task5"
        '
        'dg
        '
        Me.dg.AllowDrop = True
        Me.dg.AllowUserToAddRows = False
        Me.dg.AllowUserToDeleteRows = False
        Me.dg.AllowUserToResizeRows = False
        Me.dg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dg.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dg.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dg.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlDark
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dg.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dg.ColumnHeadersHeight = 25
        Me.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Task0, Me.Task1, Me.Task2, Me.Task3, Me.Task4, Me.Column5})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg.DefaultCellStyle = DataGridViewCellStyle3
        Me.dg.Location = New System.Drawing.Point(4, 47)
        Me.dg.Margin = New System.Windows.Forms.Padding(4)
        Me.dg.Name = "dg"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dg.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dg.RowHeadersVisible = False
        Me.dg.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg.RowTemplate.Height = 18
        Me.dg.RowTemplate.ReadOnly = True
        Me.dg.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg.Size = New System.Drawing.Size(849, 114)
        Me.dg.TabIndex = 70
        '
        'DataGridViewProgressColumn1
        '
        Me.DataGridViewProgressColumn1.FillWeight = 42.0!
        Me.DataGridViewProgressColumn1.HeaderText = "CPU"
        Me.DataGridViewProgressColumn1.Name = "DataGridViewProgressColumn1"
        Me.DataGridViewProgressColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewProgressColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewProgressColumn1.Width = 42
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.BackColor = System.Drawing.SystemColors.Control
        Me.ProgressBar1.Location = New System.Drawing.Point(4, 293)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(4)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(851, 6)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 9
        '
        'Column1
        '
        Me.Column1.FillWeight = 90.0!
        Me.Column1.HeaderText = "Name / IP"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 94
        '
        'Column2
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column2.FillWeight = 43.0!
        Me.Column2.HeaderText = "Status"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 43
        '
        'Column3
        '
        Me.Column3.FillWeight = 42.0!
        Me.Column3.HeaderText = "CPU"
        Me.Column3.Name = "Column3"
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column3.Width = 42
        '
        'Column4
        '
        Me.Column4.FillWeight = 70.0!
        Me.Column4.HeaderText = "RAM"
        Me.Column4.Name = "Column4"
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column4.Width = 70
        '
        'Task0
        '
        Me.Task0.FillWeight = 65.0!
        Me.Task0.HeaderText = "Vray 2014"
        Me.Task0.Name = "Task0"
        Me.Task0.Width = 65
        '
        'Task1
        '
        Me.Task1.FillWeight = 65.0!
        Me.Task1.HeaderText = "Vray 2016"
        Me.Task1.Name = "Task1"
        Me.Task1.Width = 65
        '
        'Task2
        '
        Me.Task2.FillWeight = 65.0!
        Me.Task2.HeaderText = "Vray 2018"
        Me.Task2.Name = "Task2"
        Me.Task2.Width = 65
        '
        'Task3
        '
        Me.Task3.FillWeight = 65.0!
        Me.Task3.HeaderText = "Corona"
        Me.Task3.Name = "Task3"
        Me.Task3.Width = 65
        '
        'Task4
        '
        Me.Task4.FillWeight = 65.0!
        Me.Task4.HeaderText = "Octane"
        Me.Task4.Name = "Task4"
        Me.Task4.Width = 65
        '
        'Column5
        '
        Me.Column5.FillWeight = 200.0!
        Me.Column5.HeaderText = ""
        Me.Column5.Name = "Column5"
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'RNM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(859, 331)
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.bn_DRSettings_Task_0)
        Me.Controls.Add(Me.bn_Settings)
        Me.Controls.Add(Me.lv)
        Me.Controls.Add(Me.RDP_stop)
        Me.Controls.Add(Me.bn_ShutdownNode)
        Me.Controls.Add(Me.VNC_Viewer)
        Me.Controls.Add(Me.bn_RestartNode)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.Start_RemoteDesktop)
        Me.Controls.Add(Me.PxmLink)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.bn_Stop_Task_0)
        Me.Controls.Add(Me.bn_Start_Task_0)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "RNM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Render Node Manager"
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bn_Start_Task_0 As System.Windows.Forms.Button
    Friend WithEvents Start_RemoteDesktop As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As Max_ProgressBar
    Friend WithEvents StatusBar As System.Windows.Forms.Label
    Friend WithEvents bn_RestartNode As System.Windows.Forms.Button
    Friend WithEvents PxmLink As System.Windows.Forms.LinkLabel
    Friend WithEvents bn_Stop_Task_0 As System.Windows.Forms.Button
    Friend WithEvents bn_ShutdownNode As System.Windows.Forms.Button
    Friend WithEvents VNC_Viewer As System.Windows.Forms.Button
    Friend WithEvents RDP_stop As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents FBDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents bn_Settings As System.Windows.Forms.Button
    Friend WithEvents bn_DRSettings_Task_0 As System.Windows.Forms.Button
    Friend WithEvents bgWorkerIn As System.ComponentModel.BackgroundWorker
    Friend WithEvents TimerIN As System.Windows.Forms.Timer
    Friend WithEvents dg As System.Windows.Forms.DataGridView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents DataGridViewProgressColumn1 As DataGridViewProgressColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewProgressColumn
    Friend WithEvents Column4 As DataGridViewProgressColumn
    Friend WithEvents Task0 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Task1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Task2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Task3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Task4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
