''' <summary>
''' Checks the main window at start: one grid column per enabled task, in task order, and the
''' version title. With no task enabled, only the fixed columns and one filler column must remain.
''' Without a licence there must be exactly one licence dialog and a demo notice, with SSet False
''' and IPs equal to 3.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_OpensGridWithOneColumnPerEnabledTaskAndVersionTitle()
        UI.OpenMain()
        UI.Run(Sub()
                   Dim dg = UI.Main.dg
                   Dim taskColumns = dg.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Name.StartsWith("task_")).Select(Function(c) c.HeaderText).ToList
                   ' Index 6 of each task array is its enabled flag, as the text "true", and index
                   ' 1 is the column header.
                   Dim enabled = sett.v.AllTasks.Cast(Of String()).Where(Function(t) t(6) = "true").Select(Function(t) t(1)).ToList
                   Assert.Equal(enabled, taskColumns)
                   Assert.Equal("Render Node Manager beta v0.75", UI.Main.Text)
                   ' With no task enabled, each rebuild keeps a single filler column after RAM.
                   Dim flags = sett.v.AllTasks.Cast(Of String()).Select(Function(t) t(6)).ToList
                   ' Every task is disabled and the columns are rebuilt twice, to show that a
                   ' second rebuild still leaves a single filler column. The flags are then
                   ' restored and rebuilt, so later tests see the usual columns.
                   For Each t As String() In sett.v.AllTasks : t(6) = "false" : Next
                   StopPoll() : LV_Func.ChangeLabels() : LV_Func.ChangeLabels()
                   Dim names = dg.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name).ToList
                   For i = 0 To flags.Count - 1 : sett.v.AllTasks(i)(6) = flags(i) : Next
                   LV_Func.ChangeLabels()
                   Assert.Equal({"Column1", "Column2", "Column3", "Column4", "filling end"}, names)
               End Sub)
    End Sub

    <Fact>
    Public Sub Start_WithoutLicence_ShowsTheLicenceDialogOnceAndStaysADemo()
        UI.OpenMain()
        ' Gives the start-up dialogs a second to appear before they are counted.
        Threading.Thread.Sleep(1000)
        Assert.Single(UI.StartDialogs, Function(d) d.StartsWith("RNM - Licence"))
        Assert.Contains(UI.StartDialogs, Function(d) d.Contains("RNM will work only as demo"))
        UI.Run(Sub()
                   Assert.False(UI.Main.SSet)
                   Assert.Equal(3, UI.Main.IPs)
               End Sub)
    End Sub

End Class
