<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Paths
  Inherits System.Windows.Forms.Form

  'Форма переопределяет dispose для очистки списка компонентов.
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

  'Является обязательной для конструктора форм Windows Forms
  Private components As System.ComponentModel.IContainer

  'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
  'Для ее изменения используйте конструктор форм Windows Form.  
  'Не изменяйте ее в редакторе исходного кода.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.txStart = New System.Windows.Forms.TextBox()
    Me.txStop = New System.Windows.Forms.TextBox()
    Me.txName = New System.Windows.Forms.TextBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.chStop = New System.Windows.Forms.CheckBox()
    Me.bnStart = New System.Windows.Forms.Button()
    Me.btStop = New System.Windows.Forms.Button()
    Me.Save = New System.Windows.Forms.Button()
    Me.Cancel = New System.Windows.Forms.Button()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.txMaxVer = New System.Windows.Forms.TextBox()
    Me.SuspendLayout()
    '
    'txStart
    '
    Me.txStart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txStart.Location = New System.Drawing.Point(66, 38)
    Me.txStart.Name = "txStart"
    Me.txStart.Size = New System.Drawing.Size(482, 20)
    Me.txStart.TabIndex = 2
    '
    'txStop
    '
    Me.txStop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txStop.Location = New System.Drawing.Point(66, 64)
    Me.txStop.Name = "txStop"
    Me.txStop.Size = New System.Drawing.Size(482, 20)
    Me.txStop.TabIndex = 4
    '
    'txName
    '
    Me.txName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txName.Location = New System.Drawing.Point(66, 12)
    Me.txName.Name = "txName"
    Me.txName.Size = New System.Drawing.Size(226, 20)
    Me.txName.TabIndex = 1
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(6, 40)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(52, 13)
    Me.Label1.TabIndex = 4
    Me.Label1.Text = "Start task"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(6, 66)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(52, 13)
    Me.Label2.TabIndex = 5
    Me.Label2.Text = "Stop task"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(6, 14)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(35, 13)
    Me.Label3.TabIndex = 6
    Me.Label3.Text = "Name"
    '
    'chStop
    '
    Me.chStop.AutoSize = True
    Me.chStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.chStop.Location = New System.Drawing.Point(66, 93)
    Me.chStop.Name = "chStop"
    Me.chStop.Size = New System.Drawing.Size(135, 17)
    Me.chStop.TabIndex = 6
    Me.chStop.Text = "Stop task same as Start"
    Me.chStop.UseVisualStyleBackColor = True
    '
    'bnStart
    '
    Me.bnStart.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.bnStart.Location = New System.Drawing.Point(554, 38)
    Me.bnStart.Name = "bnStart"
    Me.bnStart.Size = New System.Drawing.Size(22, 20)
    Me.bnStart.TabIndex = 3
    Me.bnStart.Text = "..."
    Me.bnStart.UseVisualStyleBackColor = True
    '
    'btStop
    '
    Me.btStop.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.btStop.Location = New System.Drawing.Point(554, 64)
    Me.btStop.Name = "btStop"
    Me.btStop.Size = New System.Drawing.Size(22, 20)
    Me.btStop.TabIndex = 5
    Me.btStop.Text = "..."
    Me.btStop.UseVisualStyleBackColor = True
    '
    'Save
    '
    Me.Save.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.Save.Location = New System.Drawing.Point(420, 90)
    Me.Save.Name = "Save"
    Me.Save.Size = New System.Drawing.Size(75, 22)
    Me.Save.TabIndex = 7
    Me.Save.Text = "Close"
    Me.Save.UseVisualStyleBackColor = True
    '
    'Cancel
    '
    Me.Cancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.Cancel.Location = New System.Drawing.Point(501, 90)
    Me.Cancel.Name = "Cancel"
    Me.Cancel.Size = New System.Drawing.Size(75, 22)
    Me.Cancel.TabIndex = 1
    Me.Cancel.Text = "Cancel"
    Me.Cancel.UseVisualStyleBackColor = True
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(427, 14)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(68, 13)
    Me.Label4.TabIndex = 9
    Me.Label4.Text = "Max Version:"
    '
    'txMaxVer
    '
    Me.txMaxVer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txMaxVer.Location = New System.Drawing.Point(501, 12)
    Me.txMaxVer.Name = "txMaxVer"
    Me.txMaxVer.Size = New System.Drawing.Size(47, 20)
    Me.txMaxVer.TabIndex = 8
    '
    'Paths
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(582, 118)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.txMaxVer)
    Me.Controls.Add(Me.Cancel)
    Me.Controls.Add(Me.Save)
    Me.Controls.Add(Me.btStop)
    Me.Controls.Add(Me.bnStart)
    Me.Controls.Add(Me.chStop)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.txName)
    Me.Controls.Add(Me.txStop)
    Me.Controls.Add(Me.txStart)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.Name = "Paths"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "RNM - Paths Settings"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents txStart As System.Windows.Forms.TextBox
  Friend WithEvents txStop As System.Windows.Forms.TextBox
  Friend WithEvents txName As System.Windows.Forms.TextBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents chStop As System.Windows.Forms.CheckBox
  Friend WithEvents bnStart As System.Windows.Forms.Button
  Friend WithEvents btStop As System.Windows.Forms.Button
  Friend WithEvents Save As System.Windows.Forms.Button
  Friend WithEvents Cancel As System.Windows.Forms.Button
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents txMaxVer As System.Windows.Forms.TextBox
End Class
