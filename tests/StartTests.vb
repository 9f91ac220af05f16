Public Class StartTests

    <Fact>
    Public Sub Start_OpensGridWithOneColumnPerEnabledTaskAndVersionTitle()
        UI.OpenMain()
        UI.Run(Sub()
                   Dim dg = UI.Main.dg
                   Dim taskColumns = dg.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Name.StartsWith("task_")).Select(Function(c) c.HeaderText).ToList
                   Dim enabled = sett.v.AllTasks.Cast(Of String()).Where(Function(t) t(6) = "true").Select(Function(t) t(1)).ToList
                   Assert.Equal(enabled, taskColumns)
                   Assert.Equal("Render Node Manager beta v0.75", UI.Main.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Start_WithoutLicence_ShowsTheLicenceDialogOnceAndStaysADemo()
        UI.OpenMain()
        Threading.Thread.Sleep(1000)
        Assert.Single(UI.StartDialogs, Function(d) d.StartsWith("RNM - Licence"))
        Assert.Contains(UI.StartDialogs, Function(d) d.Contains("RNM will work only as demo"))
        UI.Run(Sub()
                   Assert.False(UI.Main.SSet)
                   Assert.Equal(3, UI.Main.IPs)
               End Sub)
    End Sub

End Class
