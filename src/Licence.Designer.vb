<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Licence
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
        Me.bn_Deactivate = New SolnoLin.Max_Button()
        Me.bn_Close = New SolnoLin.Max_Button()
        Me.SuspendLayout()
        '
        'bn_Deactivate
        '
        Me.bn_Deactivate.TabIndex = 0
        Me.bn_Deactivate.Location = New System.Drawing.Point(12, 12)
        Me.bn_Deactivate.Name = "bn_Deactivate"
        Me.bn_Deactivate.Size = New System.Drawing.Size(220, 30)
        Me.bn_Deactivate.Text = "Licence Deactivation..."
        '
        'bn_Close
        '
        Me.bn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bn_Close.TabIndex = 1
        Me.bn_Close.Location = New System.Drawing.Point(12, 48)
        Me.bn_Close.Name = "bn_Close"
        Me.bn_Close.Size = New System.Drawing.Size(220, 30)
        Me.bn_Close.Text = "Close"
        '
        'Licence
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(244, 90)
        Me.Controls.Add(Me.bn_Deactivate)
        Me.Controls.Add(Me.bn_Close)
        Me.CancelButton = Me.bn_Close
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "Licence"
        Me.Text = "RNM - Licence"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bn_Deactivate As SolnoLin.Max_Button
    Friend WithEvents bn_Close As SolnoLin.Max_Button
End Class
