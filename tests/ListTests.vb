Public Class ListTests

    Private Shared Sub Raise(name As String, target As Control, e As EventArgs)
        ' Calls a non-public On... handler by reflection, picking the overload by the runtime type
        ' of e, so a grid mouse event can be raised from outside the control.
        target.GetType.GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {e.GetType}, Nothing).Invoke(target, {e})
    End Sub

    Private Function Selected() As Integer()
        ' The indexes of the selected rows in ascending order, so assertions compare plain arrays.
        Return UI.Main.dg.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Selected).Select(Function(r) r.Index).OrderBy(Function(i) i).ToArray
    End Function

    <Fact>
    Public Sub Grid_CtrlASelectsAll_CtrlIInverts_CtrlDClears()
        UI.OpenMain()
        UI.Run(Sub()
                   UseNodes({"n1", "n2", "n3"}, 1)
                   ' Row 1 starts selected, so inverting must leave rows 0 and 2 selected.
                   LV_Func.Shortcuts(UI.Main.dg, New KeyEventArgs(Keys.Control Or Keys.I))
                   Assert.Equal({0, 2}, Selected())
                   LV_Func.Shortcuts(UI.Main.dg, New KeyEventArgs(Keys.Control Or Keys.A))
                   Assert.Equal({0, 1, 2}, Selected())
                   LV_Func.Shortcuts(UI.Main.dg, New KeyEventArgs(Keys.Control Or Keys.D))
                   Assert.Empty(Selected())
               End Sub)
    End Sub

    <Fact>
    Public Sub DRNodeList_TakesTheSameShortcuts_AndLeavesOutTheLocalNode()
        UI.OpenMain()
        UI.Run(Sub()
                   ' localhost is one of the grid's nodes, but List_Nodes must hold only n1 and
                   ' n2.
                   UseNodes({"localhost", "n1", "n2"})
                   Using dr As New DR_Settings
                       dr.Show()
                       Dim list = dr.List_Nodes
                       Assert.Equal({"n1", "n2"}, list.Items.Cast(Of String))
                       LV_Func.Shortcuts(list, New KeyEventArgs(Keys.Control Or Keys.A))
                       Assert.Equal(2, list.SelectedItems.Count)
                       list.SetSelected(0, False)
                       LV_Func.Shortcuts(list, New KeyEventArgs(Keys.Control Or Keys.I))
                       Assert.Equal({"n1"}, list.SelectedItems.Cast(Of String))
                       LV_Func.Shortcuts(list, New KeyEventArgs(Keys.Control Or Keys.D))
                       Assert.Equal(0, list.SelectedItems.Count)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub Grid_ClickOnEmptySpaceClearsTheSelection_SortingReshadesTheRows()
        UI.OpenMain()
        UI.Run(Sub()
                   Dim dg = UI.Main.dg
                   UseNodes({"n3", "n1", "n2"}, 0, 1)
                   ' A left click 3 pixels above the grid's bottom edge lands below the three
                   ' rows, and must clear the selection of rows 0 and 1.
                   Raise("OnMouseUp", dg, New MouseEventArgs(MouseButtons.Left, 1, 5, dg.Height - 3, 0))
                   Assert.Empty(Selected())
                   dg.Sort(dg.Columns(0), ComponentModel.ListSortDirection.Ascending)
                   ' After sorting n3, n1, n2 into n1, n2, n3, the shading must follow the new
                   ' positions: rows 0 and 2 keep the default back colour, and row 1 takes the
                   ' colour darkerBGColor returns for -10.
                   Dim shade = LV_Func.darkerBGColor(dg.DefaultCellStyle.BackColor, -10)
                   Assert.Equal({"n1", "n2", "n3"}, dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                   Assert.Equal({dg.DefaultCellStyle.BackColor, shade, dg.DefaultCellStyle.BackColor}, dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.DefaultCellStyle.BackColor))
               End Sub)
    End Sub

End Class
