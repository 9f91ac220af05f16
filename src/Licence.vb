''' <summary>
''' Shown once at start when no valid licence was found: it gives LD's demo notice, offers the
''' licence deactivation window and closes. It checks nothing and writes nothing.
''' </summary>
Public Class Licence

    Private Sub Licence_Create(sender As Object, e As EventArgs) Handles Me.HandleCreated
        Me.BackColor = MaxColorsTranslator.mc.background
        ' Win_Deactivate lists the folders under this one, so it is offered only when it exists.
        bn_Deactivate.Enabled = IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Bradetix\")
    End Sub

    Private Sub Licence_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        LD.DMsg()
    End Sub

    Private Sub bn_Deactivate_Click(sender As Object, e As EventArgs) Handles bn_Deactivate.Click
        Using deactivate As New Win_Deactivate
            deactivate.ShowDialog(Me)
        End Using
    End Sub

End Class
