''' <summary>
''' The settings window: the remote method, exchange path, user, password, net delay and node list
''' that sett.v keeps, their saving, and the RNM Server settings that Settings_RNM_Server writes.
''' </summary>
Public Class sWin

    Private Sub sWin_Create(sender As Object, e As EventArgs) Handles Me.HandleCreated
        dn_Style.SetUIStyle(Me)
        SetColorProvider(Me)
    End Sub

    ' As in Win_Deactivate, each control that has a colour provider takes the shared palette.
    Private Sub SetColorProvider(parent As Control)
        For Each C As Object In parent.Controls
            Try
                C.colorprovider = MaxColorsTranslator.mc
            Catch
            End Try
            SetColorProvider(C)
        Next
    End Sub

    ' The window is kept between openings, so it reads the current values each time it shows.
    Private Sub sWin_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        TabControl1.SelectedIndex = Math.Max(0, Math.Min(sett.v.settTabIx, TabControl1.TabCount - 1))
        rb_Method0.Checked = sett.v.remMethod = 0
        rb_Method1.Checked = sett.v.remMethod = 1
        rb_Method2.Checked = sett.v.remMethod = 2
        tx_ExchPath.Text = sett.v.exchPath
        tx_User.Text = sett.v.user
        tx_Pass.Text = sett.v.pass
        ch_SavePass.Checked = sett.v.savePass
        nm_NetDelay.Value = Math.Max(nm_NetDelay.Minimum, Math.Min(nm_NetDelay.Maximum, sett.v.netDelay))
        tx_Nodes.Lines = sett.v.Nodes.ToArray
        If RNMS_exchPath.Text = "" Then RNMS_exchPath.Text = sett.v.exchPath
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        sett.v.settTabIx = TabControl1.SelectedIndex
    End Sub

    ''' <summary>
    ''' Puts the shown values into sett.v and rebuilds the grid. Only the first RNM.IPs nodes (the
    ''' licence limit) are kept.
    ''' </summary>
    Public Sub ApplySettings()
        sett.v.remMethod = If(rb_Method0.Checked, 0, If(rb_Method1.Checked, 1, 2))
        sett.v.exchPath = tx_ExchPath.Text
        sett.v.user = tx_User.Text
        sett.v.pass = tx_Pass.Text
        sett.v.savePass = ch_SavePass.Checked
        sett.v.netDelay = nm_NetDelay.Value
        sett.v.Nodes.Clear()
        For Each node As String In tx_Nodes.Lines
            If node.Trim <> "" And sett.v.Nodes.Count < RNM.IPs Then sett.v.Nodes.Add(node.Trim)
        Next
        tx_Nodes.Lines = sett.v.Nodes.ToArray
        LV_Func.ChangeLabels()
    End Sub

    Private Sub bn_Apply_Click(sender As Object, e As EventArgs) Handles bn_Apply.Click
        ApplySettings()
    End Sub

    Private Sub bn_SaveLocal_Click(sender As Object, e As EventArgs) Handles bn_SaveLocal.Click
        ApplySettings()
        Call New Settings().SaveSettings("local")
    End Sub

    Private Sub bn_SaveNet_Click(sender As Object, e As EventArgs) Handles bn_SaveNet.Click
        ApplySettings()
        Call New Settings().SaveSettings("net")
    End Sub

    Private Sub bn_OpenLocal_Click(sender As Object, e As EventArgs) Handles bn_OpenLocal.Click
        Call New Settings().OpenIni("local")
    End Sub

    Private Sub bn_OpenNet_Click(sender As Object, e As EventArgs) Handles bn_OpenNet.Click
        Call New Settings().OpenIni("net")
    End Sub

    Private Sub bn_Browse_Click(sender As Object, e As EventArgs) Handles bn_Browse.Click
        RNM.FBDialog.SelectedPath = tx_ExchPath.Text
        If RNM.FBDialog.ShowDialog() = DialogResult.OK Then tx_ExchPath.Text = RNM.FBDialog.SelectedPath
    End Sub

    Private Sub bn_RNMS_Save_Click(sender As Object, e As EventArgs) Handles bn_RNMS_Save.Click
        Call New Settings_RNM_Server().SaveSettings()
    End Sub

End Class
