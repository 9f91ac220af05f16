<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class sWin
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tp_RNM = New System.Windows.Forms.TabPage()
        Me.tp_RNMServer = New System.Windows.Forms.TabPage()
        Me.lb_Method = New SolnoLin.Max_Label()
        Me.rb_Method0 = New SolnoLin.Max_RadioButton()
        Me.rb_Method1 = New SolnoLin.Max_RadioButton()
        Me.rb_Method2 = New SolnoLin.Max_RadioButton()
        Me.lb_ExchPath = New SolnoLin.Max_Label()
        Me.tx_ExchPath = New System.Windows.Forms.TextBox()
        Me.bn_Browse = New SolnoLin.Max_Button()
        Me.lb_User = New SolnoLin.Max_Label()
        Me.tx_User = New System.Windows.Forms.TextBox()
        Me.lb_Pass = New SolnoLin.Max_Label()
        Me.tx_Pass = New System.Windows.Forms.TextBox()
        Me.ch_SavePass = New SolnoLin.Max_CheckBox()
        Me.lb_NetDelay = New SolnoLin.Max_Label()
        Me.nm_NetDelay = New System.Windows.Forms.NumericUpDown()
        Me.lb_Nodes = New SolnoLin.Max_Label()
        Me.tx_Nodes = New System.Windows.Forms.TextBox()
        Me.bn_Apply = New SolnoLin.Max_Button()
        Me.bn_SaveLocal = New SolnoLin.Max_Button()
        Me.bn_SaveNet = New SolnoLin.Max_Button()
        Me.bn_OpenLocal = New SolnoLin.Max_Button()
        Me.bn_OpenNet = New SolnoLin.Max_Button()
        Me.RNMS_OV_exchPath = New SolnoLin.Max_CheckBox()
        Me.RNMS_exchPath = New System.Windows.Forms.TextBox()
        Me.RNMS_OV_Settings = New SolnoLin.Max_CheckBox()
        Me.lb_everyIN = New SolnoLin.Max_Label()
        Me.RNMS_everyIN = New System.Windows.Forms.NumericUpDown()
        Me.lb_everyOUT = New SolnoLin.Max_Label()
        Me.RNMS_everyOUT = New System.Windows.Forms.NumericUpDown()
        Me.RNMS_AlwaysOnTop = New SolnoLin.Max_CheckBox()
        Me.RNMS_MinimizeOnStart = New SolnoLin.Max_CheckBox()
        Me.RNMS_HideWhenMinimized = New SolnoLin.Max_CheckBox()
        Me.bn_RNMS_Save = New SolnoLin.Max_Button()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Location = New System.Drawing.Point(4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(412, 372)
        Me.TabControl1.Controls.Add(Me.tp_RNM)
        Me.TabControl1.Controls.Add(Me.tp_RNMServer)
        '
        'tp_RNM
        '
        Me.tp_RNM.Name = "tp_RNM"
        Me.tp_RNM.Text = "RNM"
        Me.tp_RNM.Controls.Add(Me.lb_Method)
        Me.tp_RNM.Controls.Add(Me.rb_Method0)
        Me.tp_RNM.Controls.Add(Me.rb_Method1)
        Me.tp_RNM.Controls.Add(Me.rb_Method2)
        Me.tp_RNM.Controls.Add(Me.lb_ExchPath)
        Me.tp_RNM.Controls.Add(Me.tx_ExchPath)
        Me.tp_RNM.Controls.Add(Me.bn_Browse)
        Me.tp_RNM.Controls.Add(Me.lb_User)
        Me.tp_RNM.Controls.Add(Me.tx_User)
        Me.tp_RNM.Controls.Add(Me.lb_Pass)
        Me.tp_RNM.Controls.Add(Me.tx_Pass)
        Me.tp_RNM.Controls.Add(Me.ch_SavePass)
        Me.tp_RNM.Controls.Add(Me.lb_NetDelay)
        Me.tp_RNM.Controls.Add(Me.nm_NetDelay)
        Me.tp_RNM.Controls.Add(Me.lb_Nodes)
        Me.tp_RNM.Controls.Add(Me.tx_Nodes)
        Me.tp_RNM.Controls.Add(Me.bn_Apply)
        Me.tp_RNM.Controls.Add(Me.bn_SaveLocal)
        Me.tp_RNM.Controls.Add(Me.bn_SaveNet)
        Me.tp_RNM.Controls.Add(Me.bn_OpenLocal)
        Me.tp_RNM.Controls.Add(Me.bn_OpenNet)
        '
        'tp_RNMServer
        '
        Me.tp_RNMServer.Name = "tp_RNMServer"
        Me.tp_RNMServer.Text = "RNM Server"
        Me.tp_RNMServer.Controls.Add(Me.RNMS_OV_exchPath)
        Me.tp_RNMServer.Controls.Add(Me.RNMS_exchPath)
        Me.tp_RNMServer.Controls.Add(Me.RNMS_OV_Settings)
        Me.tp_RNMServer.Controls.Add(Me.lb_everyIN)
        Me.tp_RNMServer.Controls.Add(Me.RNMS_everyIN)
        Me.tp_RNMServer.Controls.Add(Me.lb_everyOUT)
        Me.tp_RNMServer.Controls.Add(Me.RNMS_everyOUT)
        Me.tp_RNMServer.Controls.Add(Me.RNMS_AlwaysOnTop)
        Me.tp_RNMServer.Controls.Add(Me.RNMS_MinimizeOnStart)
        Me.tp_RNMServer.Controls.Add(Me.RNMS_HideWhenMinimized)
        Me.tp_RNMServer.Controls.Add(Me.bn_RNMS_Save)
        '
        'lb_Method
        '
        Me.lb_Method.Location = New System.Drawing.Point(8, 10)
        Me.lb_Method.Name = "lb_Method"
        Me.lb_Method.Size = New System.Drawing.Size(120, 16)
        Me.lb_Method.Text = "Remote method:"
        '
        'rb_Method0
        '
        Me.rb_Method0.Location = New System.Drawing.Point(20, 28)
        Me.rb_Method0.Name = "rb_Method0"
        Me.rb_Method0.Size = New System.Drawing.Size(360, 18)
        Me.rb_Method0.Text = "Windows tools (user and password)"
        '
        'rb_Method1
        '
        Me.rb_Method1.Location = New System.Drawing.Point(20, 48)
        Me.rb_Method1.Name = "rb_Method1"
        Me.rb_Method1.Size = New System.Drawing.Size(360, 18)
        Me.rb_Method1.Text = "RNM Server by IP"
        '
        'rb_Method2
        '
        Me.rb_Method2.Location = New System.Drawing.Point(20, 68)
        Me.rb_Method2.Name = "rb_Method2"
        Me.rb_Method2.Size = New System.Drawing.Size(360, 18)
        Me.rb_Method2.Text = "RNM Server by name"
        '
        'lb_ExchPath
        '
        Me.lb_ExchPath.Location = New System.Drawing.Point(8, 96)
        Me.lb_ExchPath.Name = "lb_ExchPath"
        Me.lb_ExchPath.Size = New System.Drawing.Size(120, 16)
        Me.lb_ExchPath.Text = "Exchange path:"
        '
        'tx_ExchPath
        '
        Me.tx_ExchPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tx_ExchPath.Location = New System.Drawing.Point(8, 114)
        Me.tx_ExchPath.Name = "tx_ExchPath"
        Me.tx_ExchPath.Size = New System.Drawing.Size(330, 20)
        '
        'bn_Browse
        '
        Me.bn_Browse.Location = New System.Drawing.Point(344, 112)
        Me.bn_Browse.Name = "bn_Browse"
        Me.bn_Browse.Size = New System.Drawing.Size(52, 24)
        Me.bn_Browse.Text = "..."
        '
        'lb_User
        '
        Me.lb_User.Location = New System.Drawing.Point(8, 144)
        Me.lb_User.Name = "lb_User"
        Me.lb_User.Size = New System.Drawing.Size(60, 16)
        Me.lb_User.Text = "User:"
        '
        'tx_User
        '
        Me.tx_User.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tx_User.Location = New System.Drawing.Point(70, 142)
        Me.tx_User.Name = "tx_User"
        Me.tx_User.Size = New System.Drawing.Size(130, 20)
        '
        'lb_Pass
        '
        Me.lb_Pass.Location = New System.Drawing.Point(8, 170)
        Me.lb_Pass.Name = "lb_Pass"
        Me.lb_Pass.Size = New System.Drawing.Size(60, 16)
        Me.lb_Pass.Text = "Password:"
        '
        'tx_Pass
        '
        Me.tx_Pass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tx_Pass.UseSystemPasswordChar = True
        Me.tx_Pass.Location = New System.Drawing.Point(70, 168)
        Me.tx_Pass.Name = "tx_Pass"
        Me.tx_Pass.Size = New System.Drawing.Size(130, 20)
        '
        'ch_SavePass
        '
        Me.ch_SavePass.Location = New System.Drawing.Point(70, 194)
        Me.ch_SavePass.Name = "ch_SavePass"
        Me.ch_SavePass.Size = New System.Drawing.Size(130, 18)
        Me.ch_SavePass.Text = "Save password"
        '
        'lb_NetDelay
        '
        Me.lb_NetDelay.Location = New System.Drawing.Point(8, 220)
        Me.lb_NetDelay.Name = "lb_NetDelay"
        Me.lb_NetDelay.Size = New System.Drawing.Size(60, 16)
        Me.lb_NetDelay.Text = "Net delay:"
        '
        'nm_NetDelay
        '
        Me.nm_NetDelay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nm_NetDelay.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nm_NetDelay.Location = New System.Drawing.Point(70, 218)
        Me.nm_NetDelay.Name = "nm_NetDelay"
        Me.nm_NetDelay.Size = New System.Drawing.Size(60, 20)
        '
        'lb_Nodes
        '
        Me.lb_Nodes.Location = New System.Drawing.Point(220, 144)
        Me.lb_Nodes.Name = "lb_Nodes"
        Me.lb_Nodes.Size = New System.Drawing.Size(170, 16)
        Me.lb_Nodes.Text = "Nodes (one per line):"
        '
        'tx_Nodes
        '
        Me.tx_Nodes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tx_Nodes.Multiline = True
        Me.tx_Nodes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tx_Nodes.Location = New System.Drawing.Point(220, 162)
        Me.tx_Nodes.Name = "tx_Nodes"
        Me.tx_Nodes.Size = New System.Drawing.Size(176, 110)
        '
        'bn_Apply
        '
        Me.bn_Apply.Location = New System.Drawing.Point(8, 284)
        Me.bn_Apply.Name = "bn_Apply"
        Me.bn_Apply.Size = New System.Drawing.Size(92, 26)
        Me.bn_Apply.Text = "Apply"
        '
        'bn_SaveLocal
        '
        Me.bn_SaveLocal.Location = New System.Drawing.Point(104, 284)
        Me.bn_SaveLocal.Name = "bn_SaveLocal"
        Me.bn_SaveLocal.Size = New System.Drawing.Size(92, 26)
        Me.bn_SaveLocal.Text = "Save local"
        '
        'bn_SaveNet
        '
        Me.bn_SaveNet.Location = New System.Drawing.Point(200, 284)
        Me.bn_SaveNet.Name = "bn_SaveNet"
        Me.bn_SaveNet.Size = New System.Drawing.Size(92, 26)
        Me.bn_SaveNet.Text = "Save to net"
        '
        'bn_OpenLocal
        '
        Me.bn_OpenLocal.Location = New System.Drawing.Point(104, 314)
        Me.bn_OpenLocal.Name = "bn_OpenLocal"
        Me.bn_OpenLocal.Size = New System.Drawing.Size(92, 26)
        Me.bn_OpenLocal.Text = "Open local"
        '
        'bn_OpenNet
        '
        Me.bn_OpenNet.Location = New System.Drawing.Point(200, 314)
        Me.bn_OpenNet.Name = "bn_OpenNet"
        Me.bn_OpenNet.Size = New System.Drawing.Size(92, 26)
        Me.bn_OpenNet.Text = "Open net"
        '
        'RNMS_OV_exchPath
        '
        Me.RNMS_OV_exchPath.Location = New System.Drawing.Point(8, 12)
        Me.RNMS_OV_exchPath.Name = "RNMS_OV_exchPath"
        Me.RNMS_OV_exchPath.Size = New System.Drawing.Size(380, 18)
        Me.RNMS_OV_exchPath.Text = "Override the exchange path:"
        '
        'RNMS_exchPath
        '
        Me.RNMS_exchPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RNMS_exchPath.Location = New System.Drawing.Point(24, 34)
        Me.RNMS_exchPath.Name = "RNMS_exchPath"
        Me.RNMS_exchPath.Size = New System.Drawing.Size(364, 20)
        '
        'RNMS_OV_Settings
        '
        Me.RNMS_OV_Settings.Location = New System.Drawing.Point(8, 66)
        Me.RNMS_OV_Settings.Name = "RNMS_OV_Settings"
        Me.RNMS_OV_Settings.Size = New System.Drawing.Size(380, 18)
        Me.RNMS_OV_Settings.Text = "Override the settings:"
        '
        'lb_everyIN
        '
        Me.lb_everyIN.Location = New System.Drawing.Point(24, 90)
        Me.lb_everyIN.Name = "lb_everyIN"
        Me.lb_everyIN.Size = New System.Drawing.Size(150, 16)
        Me.lb_everyIN.Text = "Check every (s):"
        '
        'RNMS_everyIN
        '
        Me.RNMS_everyIN.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RNMS_everyIN.Value = New Decimal(New Integer() {2, 0, 0, 0})
        Me.RNMS_everyIN.Location = New System.Drawing.Point(180, 88)
        Me.RNMS_everyIN.Name = "RNMS_everyIN"
        Me.RNMS_everyIN.Size = New System.Drawing.Size(60, 20)
        '
        'lb_everyOUT
        '
        Me.lb_everyOUT.Location = New System.Drawing.Point(24, 116)
        Me.lb_everyOUT.Name = "lb_everyOUT"
        Me.lb_everyOUT.Size = New System.Drawing.Size(150, 16)
        Me.lb_everyOUT.Text = "Save every (s):"
        '
        'RNMS_everyOUT
        '
        Me.RNMS_everyOUT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RNMS_everyOUT.Value = New Decimal(New Integer() {5, 0, 0, 0})
        Me.RNMS_everyOUT.Location = New System.Drawing.Point(180, 114)
        Me.RNMS_everyOUT.Name = "RNMS_everyOUT"
        Me.RNMS_everyOUT.Size = New System.Drawing.Size(60, 20)
        '
        'RNMS_AlwaysOnTop
        '
        Me.RNMS_AlwaysOnTop.Location = New System.Drawing.Point(24, 142)
        Me.RNMS_AlwaysOnTop.Name = "RNMS_AlwaysOnTop"
        Me.RNMS_AlwaysOnTop.Size = New System.Drawing.Size(300, 18)
        Me.RNMS_AlwaysOnTop.Text = "Always on Top"
        '
        'RNMS_MinimizeOnStart
        '
        Me.RNMS_MinimizeOnStart.Location = New System.Drawing.Point(24, 164)
        Me.RNMS_MinimizeOnStart.Name = "RNMS_MinimizeOnStart"
        Me.RNMS_MinimizeOnStart.Size = New System.Drawing.Size(300, 18)
        Me.RNMS_MinimizeOnStart.Text = "Minimize on Start"
        '
        'RNMS_HideWhenMinimized
        '
        Me.RNMS_HideWhenMinimized.Location = New System.Drawing.Point(24, 186)
        Me.RNMS_HideWhenMinimized.Name = "RNMS_HideWhenMinimized"
        Me.RNMS_HideWhenMinimized.Size = New System.Drawing.Size(300, 18)
        Me.RNMS_HideWhenMinimized.Text = "Hide When Minimized"
        '
        'bn_RNMS_Save
        '
        Me.bn_RNMS_Save.Location = New System.Drawing.Point(8, 214)
        Me.bn_RNMS_Save.Name = "bn_RNMS_Save"
        Me.bn_RNMS_Save.Size = New System.Drawing.Size(240, 26)
        Me.bn_RNMS_Save.Text = "Write RNMServer.ini to the exchange path"
        '
        'sWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 380)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "sWin"
        Me.Text = "RNM - Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tp_RNM As System.Windows.Forms.TabPage
    Friend WithEvents tp_RNMServer As System.Windows.Forms.TabPage
    Friend WithEvents lb_Method As SolnoLin.Max_Label
    Friend WithEvents rb_Method0 As SolnoLin.Max_RadioButton
    Friend WithEvents rb_Method1 As SolnoLin.Max_RadioButton
    Friend WithEvents rb_Method2 As SolnoLin.Max_RadioButton
    Friend WithEvents lb_ExchPath As SolnoLin.Max_Label
    Friend WithEvents tx_ExchPath As System.Windows.Forms.TextBox
    Friend WithEvents bn_Browse As SolnoLin.Max_Button
    Friend WithEvents lb_User As SolnoLin.Max_Label
    Friend WithEvents tx_User As System.Windows.Forms.TextBox
    Friend WithEvents lb_Pass As SolnoLin.Max_Label
    Friend WithEvents tx_Pass As System.Windows.Forms.TextBox
    Friend WithEvents ch_SavePass As SolnoLin.Max_CheckBox
    Friend WithEvents lb_NetDelay As SolnoLin.Max_Label
    Friend WithEvents nm_NetDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents lb_Nodes As SolnoLin.Max_Label
    Friend WithEvents tx_Nodes As System.Windows.Forms.TextBox
    Friend WithEvents bn_Apply As SolnoLin.Max_Button
    Friend WithEvents bn_SaveLocal As SolnoLin.Max_Button
    Friend WithEvents bn_SaveNet As SolnoLin.Max_Button
    Friend WithEvents bn_OpenLocal As SolnoLin.Max_Button
    Friend WithEvents bn_OpenNet As SolnoLin.Max_Button
    Friend WithEvents RNMS_OV_exchPath As SolnoLin.Max_CheckBox
    Friend WithEvents RNMS_exchPath As System.Windows.Forms.TextBox
    Friend WithEvents RNMS_OV_Settings As SolnoLin.Max_CheckBox
    Friend WithEvents lb_everyIN As SolnoLin.Max_Label
    Friend WithEvents RNMS_everyIN As System.Windows.Forms.NumericUpDown
    Friend WithEvents lb_everyOUT As SolnoLin.Max_Label
    Friend WithEvents RNMS_everyOUT As System.Windows.Forms.NumericUpDown
    Friend WithEvents RNMS_AlwaysOnTop As SolnoLin.Max_CheckBox
    Friend WithEvents RNMS_MinimizeOnStart As SolnoLin.Max_CheckBox
    Friend WithEvents RNMS_HideWhenMinimized As SolnoLin.Max_CheckBox
    Friend WithEvents bn_RNMS_Save As SolnoLin.Max_Button
End Class
