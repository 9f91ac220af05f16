Imports System.ComponentModel

Partial Public Class LV_Func
    ''' <summary>
    ''' The control kind comes from the last segment of the sender's full type name, so only these
    ''' three exact type names are handled and subclasses with other names fall through. The rows,
    ''' items and selection members are reached by late binding on sender.
    ''' </summary>
    Public Shared Sub Shortcuts(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim type As String = sender.GetType.ToString
        Dim arr As String() = type.Split(New Char() {"."c})
        Dim control As String = ""
        If arr.Count > 0 Then control = arr(arr.Count - 1)

        Select Case control
            Case "DataGridView"
                If e.KeyCode = Keys.A AndAlso e.Control Then 'ctrl+A
                    For Each row In sender.rows
                        row.Selected = True
                    Next
                End If
                If e.KeyCode = Keys.I AndAlso e.Control Then 'ctrl+I
                    For Each row In sender.rows
                        row.Selected = Not row.Selected
                    Next
                End If
                If e.KeyCode = Keys.D AndAlso e.Control Then 'ctrl+D
                    For Each row In sender.rows
                        row.Selected = False
                    Next
                End If
            Case "ListView"
                If e.KeyCode = Keys.A AndAlso e.Control Then 'ctrl+A
                    For Each itm As ListViewItem In sender.Items
                        itm.Selected = True
                    Next
                End If
                If e.KeyCode = Keys.I AndAlso e.Control Then 'ctrl+I
                    For Each itm As ListViewItem In sender.Items
                        itm.Selected = Not itm.Selected
                    Next
                End If
                If e.KeyCode = Keys.D AndAlso e.Control Then 'ctrl+D
                    sender.SelectedItems.Clear()
                End If
            Case "ListBox"
                If e.KeyCode = Keys.A AndAlso e.Control Then 'ctrl+A
                    ' SuppressKeyPress keeps the key from also reaching the ListBox as a typed
                    ' character after the shortcut runs.
                    e.SuppressKeyPress = True
                    For i = 0 To sender.Items.count - 1
                        sender.SetSelected(i, True)
                    Next
                End If
                If e.KeyCode = Keys.I AndAlso e.Control Then 'ctrl+I
                    e.SuppressKeyPress = True
                    For i = 0 To sender.Items.Count - 1
                        If sender.GetSelected(i) = True Then
                            sender.SetSelected(i, False)
                        Else
                            sender.SetSelected(i, True)
                        End If
                    Next
                End If
                If e.KeyCode = Keys.D AndAlso e.Control Then 'ctrl+D
                    e.SuppressKeyPress = True
                    sender.SelectedItems.Clear()
                End If
                ' After a shortcut the list shows its top again; other keys keep the position.
                If e.Control AndAlso (e.KeyCode = Keys.A Or e.KeyCode = Keys.I Or e.KeyCode = Keys.D) Then sender.TopIndex = 0
        End Select
    End Sub


    ''' <summary>
    ''' Adds d to each of R, G and B, and subtracts d instead if FromArgb throws because a channel
    ''' would leave 0–255. For example, (250, 100, 100) with d = 10 gives 260 on red, so the result
    ''' is (240, 90, 90). A d of 0, or a shift that fails both ways, returns an empty Color rather
    ''' than bc.
    ''' </summary>
    Public Shared Function darkerBGColor(ByVal bc As Color, ByVal d As Integer) As Color
        Dim back_color As New Color

        If d = 0 Then Return back_color

        Try
            back_color = Color.FromArgb(bc.R + d, bc.G + d, bc.B + d)
        Catch
        End Try

        ' A value still equal to the default marks that the first FromArgb call threw.
        If back_color = New Color Then
            Try
                back_color = Color.FromArgb(bc.R - d, bc.G - d, bc.B - d)
            Catch
            End Try
        End If

        Return back_color
    End Function


    ''' <summary>
    ''' Returns the index of the first task column in the active list, or -1 if there is none. For
    ''' lv this is a column whose string Tag starts with "task" in any case. ChangeLabels removes
    ''' everything from this index on, so it relies on task columns sitting at the end.
    ''' </summary>
    Public Shared Function FindTaskColumn() As Integer
        Dim n As Integer = -1
        Select Case RNM.ListType
            Case "lv"
                For i As Integer = 0 To RNM.lv.Columns.Count - 1
                    If TypeOf RNM.lv.Columns(i).Tag Is String Then
                        If RNM.lv.Columns(i).Tag.ToLower.IndexOf("task") = 0 Then
                            n = i
                            Exit For
                        End If
                    End If
                Next
            Case "dg"
                ' The filler column after the task columns counts too, so it is found and
                ' rebuilt when no task column is enabled.
                For i As Integer = 0 To RNM.dg.Columns.Count - 1
                    If RNM.dg.Columns(i).Name.ToLower.IndexOf("task") = 0 Or RNM.dg.Columns(i).Name = "filling end" Then
                        n = i
                        Exit For
                    End If
                Next
        End Select

        Return n
    End Function

    Public Shared Sub ChangeLabels()
        ' The timer is stopped and the size limits cleared so the form can be resized while
        ' columns are rebuilt; both are restored at the end.
        RNM.TimerIN.Stop()
        RNM.TimerIN.Enabled = False
        RNM.MinimumSize = New Point(0, 0)
        RNM.MaximumSize = New Point(0, 0)

        Dim n As Integer = LV_Func.FindTaskColumn()
        If n > -1 Then
            Select Case RNM.ListType
                Case "lv"
                    ' Removing from the last column back to n keeps the remaining indexes valid
                    ' and drops every column from the first task column on, including the dg
                    ' filler.
                    For i As Integer = RNM.lv.Columns.Count - 1 To n Step -1
                        RNM.lv.Columns.RemoveAt(i)
                    Next
                Case "dg"
                    For i As Integer = RNM.dg.Columns.Count - 1 To n Step -1
                        RNM.dg.Columns.RemoveAt(i)
                    Next
            End Select
            Dim add As Object

            For Each add In sett.v.AllTasks
                ' Each task entry is indexed: 0 is the id used in the column name, 1 is the header
                ' text, and 6 is the enabled flag. The flag is accepted as Boolean True or as the
                ' text "true" in any case.
                If add(6) = True Or add(6).ToString.ToLower = "true" Then
                    Select Case RNM.ListType
                        Case "lv"
                            RNM.lv.Columns.Add(add(1))
                            Dim hc = RNM.lv.Columns.Item(RNM.lv.Columns.Count - 1)
                            hc.Tag = "task_" + add(0)
                            hc.Name = hc.Tag
                            hc.Width = 65
                            hc.TextAlign = HorizontalAlignment.Center
                        Case "dg"
                            Dim n1 = New DataGridViewTextBoxColumn()
                            n1.Name = "task_" + add(0)
                            n1.Width = 65
                            n1.MinimumWidth = 65
                            n1.HeaderText = add(1)
                            n1.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            n1.SortMode = DataGridViewColumnSortMode.NotSortable
                            RNM.dg.Columns.Add(n1)
                    End Select
                End If
            Next
        End If

        ' Example: three 100-pixel columns and two 65-pixel task columns sum to 430. The list
        ' becomes 430 plus the vertical scrollbar width, and the form is 22 pixels wider again.
        Dim function_width As Integer = 0

        Select Case RNM.ListType
            Case "lv"
                For i1 As Integer = 0 To RNM.lv.Columns.Count - 1
                    function_width += RNM.lv.Columns(i1).Width
                Next
                RNM.lv.Width = function_width + SystemInformation.VerticalScrollBarWidth
                RNM.Width = RNM.lv.Width + 22
                RNM.ReloadLV()
            Case "dg"
                For i1 As Integer = 0 To RNM.dg.Columns.Count - 1
                    function_width += RNM.dg.Columns(i1).Width
                Next
                RNM.dg.Width = function_width + SystemInformation.VerticalScrollBarWidth
                RNM.Width = RNM.dg.Width + 22
                ' The filler is added after the width sum, so its 100 pixels are not counted in
                ' the grid's width. Its name lets the next call's FindTaskColumn remove it along
                ' with the task columns.
                Dim n1 = New DataGridViewTextBoxColumn()
                n1.Name = "filling end"
                n1.HeaderText = ""
                n1.Width = 100
                n1.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                n1.SortMode = DataGridViewColumnSortMode.NotSortable
                RNM.dg.Columns.Add(n1)
                RNM.ReloadDG()
        End Select

        changeTaskButtons()
        ' Minimum and maximum share the new width, which pins the form's width while its height
        ' can range from 200 to 10000.
        RNM.MinimumSize = New Point(RNM.Width, 200)
        RNM.MaximumSize = New Point(RNM.Width, 10000)
        RNM.TimerIN.Enabled = True
    End Sub


    ''' <summary>
    ''' Copies each property of oCtrl whose name appears exactly, case included, in propertyList
    ''' onto nCtrl, using the descriptors of oCtrl's type. Names with no matching property are
    ''' ignored. Any set that throws is skipped silently so the remaining properties still copy.
    ''' </summary>
    Public Shared Sub CopyControlProperties(ByVal oCtrl As Control, ByVal nCtrl As Control, ByVal propertyList As List(Of String))
        Dim pdcOrig As PropertyDescriptorCollection = TypeDescriptor.GetProperties(oCtrl)
        Dim pdcNew As PropertyDescriptorCollection = TypeDescriptor.GetProperties(nCtrl)
        For Each pd As PropertyDescriptor In pdcOrig
            If propertyList.IndexOf(pd.Name) > -1 Then
                Dim o As Object = pd.GetValue(oCtrl)
                Try
                    pd.SetValue(nCtrl, o)
                Catch
                End Try
            End If
        Next
    End Sub
End Class
