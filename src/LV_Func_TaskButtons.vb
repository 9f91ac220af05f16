Partial Public Class LV_Func

    ''' <summary>
    ''' Gives every enabled task (field 6 "true") a Start, a Stop and a DR Settings button made
    ''' like the designer's trio, side by side from the trio's place, with Tag set to the task's
    ''' index in AllTasks. The right button opens the task menu. A rebuild replaces the old ones.
    ''' </summary>
    Public Shared Sub changeTaskButtons()
        For Each b As Button In RNM.taskButtons
            RNM.Controls.Remove(b)
            b.Dispose()
        Next
        RNM.taskButtons.Clear()

        Dim templates As Button() = {RNM.bn_Start_Task_0, RNM.bn_Stop_Task_0, RNM.bn_DRSettings_Task_0}
        Dim handlers As EventHandler() = {AddressOf RNM.StartTask_Click, AddressOf RNM.StopTask_Click, AddressOf RNM.DRSettings_Click}
        Dim actions As String() = {"Start", "Stop", "DR Settings"}
        Dim props As New List(Of String)({"Size", "Margin", "FlatStyle", "BackColor", "ForeColor", "Image", "Font", "UseVisualStyleBackColor"})
        Dim x As Integer = RNM.bn_Start_Task_0.Left
        Dim trioWidth As Integer = RNM.bn_DRSettings_Task_0.Right - RNM.bn_Start_Task_0.Left + 4

        For Each t In templates
            t.Visible = False
        Next
        For ix As Integer = 0 To sett.v.AllTasks.Count - 1
            Dim task As String() = sett.v.AllTasks(ix)
            If task(6).ToLower <> "true" Then Continue For
            Dim taskIx As Integer = ix
            For k = 0 To 2
                Dim b As New Button
                CopyControlProperties(templates(k), b, props)
                b.Location = New Point(x + templates(k).Left - RNM.bn_Start_Task_0.Left, templates(k).Top)
                b.Name = templates(k).Name.Replace("_0", "_" & ix)
                b.Tag = ix
                AddHandler b.Click, handlers(k)
                AddHandler b.MouseDown, Sub(s As Object, e As MouseEventArgs) RNM.RegisterContextMenu(s, e, taskIx)
                RNM.ToolTip1.SetToolTip(b, task(1) & " - " & actions(k))
                RNM.Controls.Add(b)
                b.BringToFront()
                RNM.taskButtons.Add(b)
            Next
            x += trioWidth
        Next
        ' The form grows when the buttons need more room than the columns gave it.
        If x + 8 > RNM.ClientSize.Width Then RNM.Width += x + 8 - RNM.ClientSize.Width
    End Sub

End Class
