<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Win_Deactivate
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Win_Deactivate))
        Me.BGW2 = New System.ComponentModel.BackgroundWorker()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.lv_licenses = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.BGW1 = New System.ComponentModel.BackgroundWorker()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lb_Max_Warning = New SolnoLin.Max_Label()
        Me.lb_Max1 = New SolnoLin.Max_Label()
        Me.StatusBar = New SolnoLin.Max_Label()
        Me.bn_mDeactivate = New SolnoLin.Max_Button()
        Me.bn_aDeactivate = New SolnoLin.Max_Button()
        Me.SuspendLayout()
        '
        'BGW2
        '
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'lv_licenses
        '
        Me.lv_licenses.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lv_licenses.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lv_licenses.FullRowSelect = True
        Me.lv_licenses.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lv_licenses.HideSelection = False
        Me.lv_licenses.Location = New System.Drawing.Point(7, 185)
        Me.lv_licenses.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lv_licenses.MultiSelect = False
        Me.lv_licenses.Name = "lv_licenses"
        Me.lv_licenses.Size = New System.Drawing.Size(388, 190)
        Me.lv_licenses.TabIndex = 4
        Me.lv_licenses.UseCompatibleStateImageBehavior = False
        Me.lv_licenses.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 265
        '
        'BGW1
        '
        '
        'Timer1
        '
        '
        'lb_Max_Warning
        '
        Me.lb_Max_Warning.AutoSize = True
        Me.lb_Max_Warning.ColorProvider = Nothing
        Me.lb_Max_Warning.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_Max_Warning.Location = New System.Drawing.Point(9, 18)
        Me.lb_Max_Warning.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_Max_Warning.Name = "lb_Max_Warning"
        Me.lb_Max_Warning.Size = New System.Drawing.Size(71, 18)
        Me.lb_Max_Warning.TabIndex = 6
        Me.lb_Max_Warning.Text = "Warrning!"
        '
        'lb_Max1
        '
        Me.lb_Max1.AutoSize = True
        Me.lb_Max1.ColorProvider = Nothing
        Me.lb_Max1.Location = New System.Drawing.Point(9, 52)
        Me.lb_Max1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_Max1.Name = "lb_Max1"
        Me.lb_Max1.Size = New System.Drawing.Size(351, 119)
        Me.lb_Max1.TabIndex = 6
        Me.lb_Max1.Text = resources.GetString("lb_Max1.Text")
        '
        'StatusBar
        '
        Me.StatusBar.AutoSize = True
        Me.StatusBar.ColorProvider = Nothing
        Me.StatusBar.Location = New System.Drawing.Point(7, 446)
        Me.StatusBar.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(70, 17)
        Me.StatusBar.TabIndex = 5
        Me.StatusBar.Text = "StatusBar"
        '
        'bn_mDeactivate
        '
        Me.bn_mDeactivate.ColorProvider = Nothing
        Me.bn_mDeactivate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bn_mDeactivate.Location = New System.Drawing.Point(205, 395)
        Me.bn_mDeactivate.Margin = New System.Windows.Forms.Padding(4)
        Me.bn_mDeactivate.Name = "bn_mDeactivate"
        Me.bn_mDeactivate.Size = New System.Drawing.Size(190, 34)
        Me.bn_mDeactivate.TabIndex = 3
        Me.bn_mDeactivate.Text = "Deactivate by email"
        Me.bn_mDeactivate.UseCompatibleTextRendering = True
        Me.bn_mDeactivate.UseVisualStyleBackColor = False
        '
        'bn_aDeactivate
        '
        Me.bn_aDeactivate.ColorProvider = Nothing
        Me.bn_aDeactivate.Enabled = False
        Me.bn_aDeactivate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bn_aDeactivate.Location = New System.Drawing.Point(7, 395)
        Me.bn_aDeactivate.Margin = New System.Windows.Forms.Padding(4)
        Me.bn_aDeactivate.Name = "bn_aDeactivate"
        Me.bn_aDeactivate.Size = New System.Drawing.Size(189, 34)
        Me.bn_aDeactivate.TabIndex = 3
        Me.bn_aDeactivate.Text = "Deactivate Online"
        Me.bn_aDeactivate.UseCompatibleTextRendering = True
        Me.bn_aDeactivate.UseVisualStyleBackColor = False
        '
        'Win_Deactivate
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(403, 473)
        Me.Controls.Add(Me.lb_Max_Warning)
        Me.Controls.Add(Me.lb_Max1)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.lv_licenses)
        Me.Controls.Add(Me.bn_mDeactivate)
        Me.Controls.Add(Me.bn_aDeactivate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Win_Deactivate"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bradetix - Deactivation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bn_aDeactivate As SolnoLin.Max_Button
    Friend WithEvents BGW2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents lv_licenses As System.Windows.Forms.ListView
    Friend WithEvents StatusBar As SolnoLin.Max_Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lb_Max1 As SolnoLin.Max_Label
    Friend WithEvents lb_Max_Warning As SolnoLin.Max_Label
    Friend WithEvents bn_mDeactivate As SolnoLin.Max_Button
    Friend WithEvents BGW1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
