' Takes over painting of a ListView's column header and adds a DataGridView column that draws a
' progress bar. The list view learns the header window from header notifications. It then answers
' the header's custom-draw stages in order: prepaint sets up the DC and asks for item and
' post-paint calls, and each item stage paints one column. Post-paint fills the strip past the
' last column, using header_right carried over from the item stage. The progress cell sizes its
' bar from its Tag.
Imports System.ComponentModel

Partial Public Class px_ListView : Inherits ListView
    ''' <summary>
    ''' Text is drawn single-line, vertically centered and with a path ellipsis added to align,
    ''' inside the rectangle returned by Offset(7, 0, -5, 0).
    ''' </summary>
    Public Sub Draw_Text(ByVal hdc As IntPtr, ByVal rc As Win32.RECT, ByVal txt As String, ByVal align As Int32)
        Dim rc_offs As Win32.RECT = rc.Offset(7, 0, -5, 0)
        Win32.DrawText(hdc, txt, txt.Count, rc_offs, align + Win32.DT.DT_SINGLELINE + Win32.DT.DT_VCENTER + Win32.DT.DT_PATH_ELLIPSIS)
    End Sub
    Public Event Message_hd_rightClick As EventHandler
    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub
    Protected Overrides Sub OnBackColorChanged(e As EventArgs)
        last_enabled = Nothing
        last_focused = Nothing
        MyBase.OnBackColorChanged(e)
    End Sub
    ''' <summary>
    ''' Stays zero until the header sends a notification in the header code range; custom drawing is
    ''' skipped until then.
    ''' </summary>
    Dim hwnd_header As IntPtr
    Dim hwnd_toolTip As IntPtr
    Dim ps As Win32.PAINTSTRUCT
    Dim rc As Win32.RECT, rect As Win32.RECT
    Dim hdr As Win32.NMHDR
    Dim lplvcd As Win32.NMLVCUSTOMDRAW
    Dim cbg As Win32.RGB, cbgd As Win32.RGB, cfg As Win32.RGB
    Dim c_frame As Win32.RGB
    Dim header_bg, header_fg, header_frame As Win32.RGB
    Dim header_hFont As IntPtr
    Dim last_header_font_size As Single
    Dim header_height As Integer = Nothing, header_right As Integer = Nothing
    ''' <summary>
    ''' sort_column -1 matches no column; sort_order 0 draws no arrow, 1 draws one chevron and any
    ''' other nonzero value draws the opposite one.
    ''' </summary>
    Dim sort_column As Integer = -1, sort_order As Integer = Nothing
    Dim last_enabled As Boolean, last_focused As Boolean
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case Win32.WM.NOTIFY
                hdr = m.GetLParam(GetType(Win32.NMHDR))
                ' -300..-399 is the header notification range and -520..-549 the tooltip range,
                ' half-open so -300 counts and -399 does not. NM_CUSTOMDRAW (-12) is in neither,
                ' so the header must first be identified by some other header notification.
                If hdr.code <= -300 And hdr.code > -399 Then hwnd_header = hdr.hwndFrom
                If hdr.code <= -520 And hdr.code > -549 Then hwnd_toolTip = hdr.hwndFrom
                If hwnd_header <> Nothing And hwnd_header = hdr.hwndFrom Then
                    If hdr.code = Win32.NM.NM_RCLICK Then
                    End If

                    If hdr.code = Win32.NM.NM_CUSTOMDRAW Then
                        lplvcd = m.GetLParam(GetType(Win32.NMLVCUSTOMDRAW))
                        Dim nCustDraw As Integer = lplvcd.nmcd.dwDrawStage
                        If nCustDraw = Win32.CDDS.CDDS_PREPAINT Then

                            SetColors_Win32()
                            Try
                                Win32.EnableScrollBar(Me.Handle, 3, Win32.SBARG.SB_CTL)
                                Win32.EnableScrollBar(Me.Handle, 3, Win32.SBARG.SB_HORZ)
                            Catch
                            End Try
                            If Not header_height = Nothing Then
                            End If
                            ' Reset on each pass so a narrowed column leaves no stale right edge;
                            ' each item stage raises it again.
                            header_right = Nothing


                            Win32.SetBkMode(lplvcd.nmcd.hdc, Win32.GDI_BACK.TRANSPARENT)
                            ' The stock DC pen and brush let SetDCPenColor and SetDCBrushColor
                            ' switch colors without creating GDI objects; the brush stays
                            ' header_bg, so every later Rectangle fills with it and only the
                            ' outline color changes.
                            Win32.SelectObject(lplvcd.nmcd.hdc, Win32.GetStockObject(Win32.GDI_PEN.DC_PEN))
                            Win32.SelectObject(lplvcd.nmcd.hdc, Win32.GetStockObject(Win32.GDI_BRUSH.DC_BRUSH))
                            Win32.SetDCBrushColor(lplvcd.nmcd.hdc, header_bg)
                            Win32.SelectObject(lplvcd.nmcd.hdc, header_hFont)

                            ' Exit Sub skips MyBase.WndProc so default handling cannot overwrite
                            ' this result.
                            m.Result = New IntPtr(Win32.CDRF.CDRF_NOTIFYITEMDRAW Or Win32.CDRF.CDRF_NOTIFYPOSTPAINT)
                            Exit Sub
                        End If

                        If nCustDraw = Win32.CDDS.CDDS_ITEMPREPAINT Then
                            rc.Copy(lplvcd.nmcd.rc)
                            If header_right < rc.Right Then header_right = rc.Right

                            ' Drawing the outline in the fill color gives a flat header_bg block.
                            Win32.SetDCPenColor(lplvcd.nmcd.hdc, header_bg)
                            Win32.Rectangle(lplvcd.nmcd.hdc, rc.Left, rc.Top, rc.Right, rc.Bottom)

                            Win32.SetDCPenColor(lplvcd.nmcd.hdc, header_frame)
                            ' One-pixel separator at the item's right edge, inset one pixel at top
                            ' and bottom.
                            Win32.Rectangle(lplvcd.nmcd.hdc, rc.Right - 1, rc.Top + 1, rc.Right, rc.Bottom - 1)

                            Win32.Rectangle(lplvcd.nmcd.hdc, rc.Left, rc.Bottom - 1, rc.Right, rc.Bottom)

                            ' dwItemSpec is the column index; an index past the last column gets
                            ' background and frame only.
                            If CInt(lplvcd.nmcd.dwItemSpec) < Me.Columns.Count Then
                                Win32.SetTextColor(lplvcd.nmcd.hdc, header_fg)
                                Draw_Text(lplvcd.nmcd.hdc, rc, Me.Columns.Item(CInt(lplvcd.nmcd.dwItemSpec)).Text, 0)
                            End If
                            If Not sort_order = 0 AndAlso (sort_column = CInt(lplvcd.nmcd.dwItemSpec) And rc.Right > rc.Left + 6) Then

                                Win32.SetDCPenColor(lplvcd.nmcd.hdc, header_fg)
                                ' Left 100, Right 181: width 81, 81 / 2 = 40.5, CInt rounds to
                                ' even 40, x = 137, so the 7-pixel chevron spans 137 to 144.
                                Dim x As Integer = rc.Left + CInt((rc.Right - rc.Left) / 2) - 3
                                Dim y As Integer = rc.Top + 2
                                ' Y grows downward: with order 1 the middle point is lowest, with
                                ' the other order it is highest.
                                If sort_order = 1 Then
                                    Win32.Polyline(lplvcd.nmcd.hdc, New Win32.POINT() {New Win32.POINT(x, y), New Win32.POINT(x + 3, y + 3), New Win32.POINT(x + 7, y - 1)}, 3)
                                Else
                                    Win32.Polyline(lplvcd.nmcd.hdc, New Win32.POINT() {New Win32.POINT(x, y + 3), New Win32.POINT(x + 3, y), New Win32.POINT(x + 7, y + 4)}, 3)

                                End If

                            End If

                            m.Result = New IntPtr(Win32.CDRF.CDRF_SKIPDEFAULT)
                            Exit Sub
                        End If
                        ' The rectangle is now the whole header; the strip past header_right is
                        ' filled with header_bg and given the same bottom line as the items.
                        If nCustDraw = Win32.CDDS.CDDS_POSTPAINT Then
                            rc.Copy(lplvcd.nmcd.rc)
                            If Not rc.Right = Nothing And Not rc.Bottom = Nothing Then
                                If header_right < rc.Right Then
                                    Win32.SetDCPenColor(lplvcd.nmcd.hdc, header_bg)
                                    Win32.Rectangle(lplvcd.nmcd.hdc, header_right, rc.Top, rc.Right, rc.Bottom)

                                    Win32.SetDCPenColor(lplvcd.nmcd.hdc, header_frame)
                                    Win32.Rectangle(lplvcd.nmcd.hdc, header_right, rc.Bottom - 1, rc.Right, rc.Bottom)
                                End If
                            End If
                            m.Result = Nothing
                            Exit Sub
                        End If
                    End If
                End If
                If hwnd_toolTip <> Nothing And hwnd_toolTip = hdr.hwndFrom Then
                End If
            Case Win32.WM.NCDESTROY
                ' Reads as (header_hFont = Nothing) = False: the font is deleted only when one is
                ' held, and the base handler still runs afterwards.
                If header_hFont = Nothing = False Then
                    Win32.DeleteObject(header_hFont)
                End If

        End Select
        MyBase.WndProc(m)
    End Sub

End Class

Public Class DataGridViewProgressColumn
    Inherits DataGridViewImageColumn

    Public Sub New()
        CellTemplate = New DataGridViewProgressCell()
    End Sub
End Class

Friend Class DataGridViewProgressCell
    Inherits DataGridViewImageCell

    ''' <summary>
    ''' GetFormattedValue returns this for every value, so the image base class always has an image
    ''' whatever the cell holds.
    ''' </summary>
    Shared emptyImage As Image
    Shared Sub New()
        emptyImage = New Bitmap(1, 1, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
    End Sub

    Public Sub New()
        Me.ValueType = GetType(Integer)
    End Sub

    Public Shared text As String = "-"
    Protected Overrides Function GetFormattedValue(value As [Object], rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, valueTypeConverter As TypeConverter, formattedValueTypeConverter As TypeConverter, context As DataGridViewDataErrorContexts) As Object
        Return emptyImage
    End Function

    ''' <summary>
    ''' ContentForeground is masked out, so the base draws background, border and selection but no
    ''' image.
    ''' </summary>
    Protected Overrides Sub Paint(g As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, _
cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)
        Try
            MyBase.Paint(g, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, _
        cellStyle, advancedBorderStyle, (paintParts And Not DataGridViewPaintParts.ContentForeground))

            ' Progress comes from Tag, not from the value: Nothing gives 0 and no bar, and a Tag
            ' CInt cannot convert throws, so the Catch ends painting after the base step.
            Dim progressVal As Integer = CInt(Me.Tag)


            If progressVal > 0 Then


                ' 50 in a 200-wide cell gives 0.5 * 200 - 1 = 99 pixels, and 100 gives 199,
                ' reaching the right border from X + 1. 1 in a 50-wide cell gives ceiling(-0.5) =
                ' 0, raised to 1 below so any positive value shows.
                Dim posX As Integer = CInt(Math.Ceiling(progressVal / 100 * cellBounds.Width - 1))
                If posX = 0 Then posX = 1
                Using bar As New SolidBrush(Color.FromArgb(0, 120, 150))
                    g.FillRectangle(bar, cellBounds.X + 1, cellBounds.Y + 1, posX, cellBounds.Height - 2)
                End Using

            End If

            ' in case you would want other text inside the cell like percentage value
            Dim cellText As Object = If(TypeOf value Is String, value, "")

            ' text should have the same font, color and alignment like the default cell style
            Dim textBrush As New SolidBrush(If((Not Me.DataGridView.Rows(rowIndex).Selected), cellStyle.ForeColor, cellStyle.SelectionForeColor))
            ' Only the three Middle alignments are mapped; others keep near alignment. Only a
            ' String value is drawn as text.
            Dim format As New StringFormat()
            format.LineAlignment = StringAlignment.Center
            If cellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter Then
                format.Alignment = StringAlignment.Center
            ElseIf cellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft Then
                format.Alignment = StringAlignment.Near
            ElseIf cellStyle.Alignment = DataGridViewContentAlignment.MiddleRight Then
                format.Alignment = StringAlignment.Far
            End If
            g.DrawString(CStr(cellText), cellStyle.Font, textBrush, cellBounds, format)
            textBrush.Dispose() : format.Dispose()
        Catch

        End Try
    End Sub

End Class
