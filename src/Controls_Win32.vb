' Three WinForms controls repaint themselves with raw Win32 GDI calls by intercepting window
' messages in WndProc. Each calls SetColors_Win32 before painting and answers WM_ERASEBKGND with
' 1. Each paints with the stock DC brush and pen, recoloured for every shape. The progress bar
' frames its non-client area and fills a bar in proportion to Value. The combo box draws a flat
' frame, the item text for drop-down lists and a small triangle. The numeric up-down hides its
' first child, positions its second child and draws two small triangles; its clicks step the
' value.
Partial Public Class Max_ProgressBar : Inherits ProgressBar

	Dim ps As New Win32.PAINTSTRUCT

	Dim rect As Win32.RECT

	Dim c_bg, c_fg, c_bar, c_frame As Win32.RGB

	Dim hFont As IntPtr

	Dim last_enabled As Boolean

	Dim has_NCborder As Boolean


	Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

		Select Case m.Msg
			Case Win32.WM_NCPAINT
				SetColors_Win32()
				Win32.GetWindowRect(Handle, rect)
				' The window DC's origin is the window's top-left corner, so the rectangle is
				' rebased to 0,0. A window rect of (100,50)-(300,70) gives 200 by 20.
				Dim rcClient As New Win32.RECT(0, 0, rect.Right - rect.Left, rect.Bottom - rect.Top)
				Dim dc = Win32.GetWindowDC(Handle)

				Try
					' Selecting the stock DC_BRUSH and DC_PEN lets SetDCBrushColor and
					' SetDCPenColor recolour the DC without creating or deleting GDI objects.
					Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_BRUSH.DC_BRUSH))
					Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_PEN.DC_PEN))
					Win32.SetDCBrushColor(dc, c_bg)
					Win32.SetDCPenColor(dc, c_frame)
					Win32.Rectangle(dc, 0, 0, rcClient.Right, rcClient.Bottom)

					Win32.SetDCPenColor(dc, c_bg)
					' One inset rectangle is drawn per SM_CXEDGE pixel in background colours,
					' covering the system edge. With SM_CXEDGE 2, insets 1 and 2 are drawn.
					For i As Integer = 1 To Win32.GetSystemMetrics(Win32.SM_CXEDGE)
						Win32.Rectangle(dc, i, i, rcClient.Right - i, rcClient.Bottom - i)
					Next
				Catch
				End Try

				' The Catch swallows drawing errors, so the DC obtained from GetWindowDC is still
				' released.
				Win32.ReleaseDC(Handle, dc)
				' Returning without calling the base procedure stops default non-client painting
				' from drawing over the custom frame.
				m.Result = New IntPtr(0)

			Case Win32.WM_ERASEBKGND
				' A nonzero result reports the background as erased, so no default erase happens
				' before WM_PAINT fills the area.
				m.Result = New IntPtr(1)

			Case Win32.WM_PAINT
				SetColors_Win32()
				Dim dc = Win32.BeginPaint(Handle, ps)

				Try
					Win32.GetClientRect(Handle, rect)

					Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_BRUSH.DC_BRUSH))
					Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_PEN.DC_PEN))

					Win32.SetDCBrushColor(dc, c_bg)
					' With has_NCborder set, the pen matches the fill so no inner frame is drawn;
					' otherwise the client rectangle gets its own frame.
					Win32.SetDCPenColor(dc, If(has_NCborder, c_bg, c_frame))
					Win32.Rectangle(dc, rect.Left, rect.Top, rect.Right, rect.Bottom)

					Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_BRUSH.DC_BRUSH))
					Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_PEN.DC_PEN))

					Win32.SetDCBrushColor(dc, c_bar)
					Win32.SetDCPenColor(dc, If(has_NCborder, c_bar, c_frame))
					' Bar width is Right * (Value - Minimum) / (Maximum - Minimum). With Right 200,
					' Value 30 and range 0..100 it is 60; range 50..150 at 100 gives 100. If Maximum
					' equals Minimum the result is not finite, the conversion throws and the Catch
					' ends the paint.
					Win32.Rectangle(dc, rect.Left, rect.Top, rect.Right * ((Value - Minimum) / (Maximum - Minimum)), rect.Bottom)

					rect.Offset(20, 0, 0, 0)

					Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_BRUSH.DC_BRUSH))
					Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_PEN.DC_PEN))

					Win32.SetTextColor(dc, c_fg)
					Win32.SetBkMode(dc, 0)
					Win32.SelectObject(dc, hFont)
				Catch

				End Try
				Win32.EndPaint(Handle, ps)

				m.Result = New IntPtr(0)

			' The font handle is deleted as the window is destroyed, and then the base procedure
			' still processes the message.
			Case Win32.WM.NCDESTROY
				If hFont <> IntPtr.Zero Then Win32.DeleteObject(hFont)
				MyBase.WndProc(m)

			Case Else
				MyBase.WndProc(m)
		End Select

	End Sub

End Class


Partial Public Class Max_ComboBox : Inherits ComboBox

	Dim ps As New Win32.PAINTSTRUCT

	Dim rect As Win32.RECT

	Dim c_bg, c_fg, c_frame As Win32.RGB

	Dim hFont As IntPtr

	Dim last_enabled, last_focused As Boolean

	Dim mouse_over As Object = False, tick_count As Object = 0

	Public Sub UpdateColors()
		Me.FlatStyle = Windows.Forms.FlatStyle.Standard
	End Sub


	Public Sub New()
		Me.FlatStyle = Windows.Forms.FlatStyle.Standard
	End Sub
	Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
		MyBase.OnHandleCreated(e)

		Me.SetStyle(ControlStyles.Selectable, False)

		UpdateColors()
	End Sub

	Public Sub DrawFocusFrame()

		' Repaints the whole client area as a framed background through a GetDC device context,
		' immediately rather than waiting for WM_PAINT, and only when visual styles are off. The
		' DC is released even if drawing throws.
		If Application.RenderWithVisualStyles = False Then
			Dim dc = Win32.GetDC(Handle)

			Try
				Win32.GetClientRect(Handle, rect)

				Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_BRUSH.DC_BRUSH))
				Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_PEN.DC_PEN))
				Win32.SetDCBrushColor(dc, c_bg)
				Win32.SetDCPenColor(dc, c_frame)

				Win32.Rectangle(dc, rect.Left, rect.Top, rect.Right, rect.Bottom)

			Catch

			End Try
			Win32.ReleaseDC(Handle, dc)
		End If

	End Sub

	Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

		Select Case m.Msg
			Case Win32.WM_SETFOCUS, Win32.WM_KILLFOCUS
				' The base procedure handles the focus change first, so the frame drawn afterwards
				' overwrites whatever it painted.
				MyBase.WndProc(m)

				If Application.RenderWithVisualStyles = False Then

					DrawFocusFrame()

				End If

			Case Win32.WM_NCPAINT
				m.Result = New IntPtr(0)

			Case Win32.WM_ERASEBKGND
				m.Result = New IntPtr(1)

			Case Win32.WM_PAINT
				SetColors_Win32()
				Dim dc = Win32.BeginPaint(Handle, ps)

				Try
					Win32.GetClientRect(Handle, rect)

					Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_BRUSH.DC_BRUSH))
					Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_PEN.DC_PEN))

					Win32.SetDCBrushColor(dc, c_bg)
					Win32.SetDCPenColor(dc, c_frame)
					Win32.Rectangle(dc, rect.Left, rect.Top, rect.Right, rect.Bottom)

					If DropDownStyle = ComboBoxStyle.DropDownList Then

						Dim rt = rect.Offset(6, 3, -(rect.Bottom - rect.Top), -3)

						Win32.SetTextColor(dc, c_fg)
						Win32.SetBkMode(dc, 0)
						Win32.SelectObject(dc, hFont)

						' Option 4 is ETO_CLIPPED, so text wider than rt is cut at its edges.
						Win32.ExtTextOutW(dc, rt.Left, rt.Top, 4, rt, Text, Text.Count, Nothing)
					End If

					Win32.SetDCPenColor(dc, c_fg)

					' For a 120 by 21 client area, x = 120 − 10.5 − 3 = 106.5 and y = 8.5. The
					' triangle (106.5,8.5), (110.5,8.5), (108.5,10.5) is outlined with c_fg and
					' filled with the brush, which is still c_bg.
					Dim x As Double = rect.Right - (rect.Bottom - rect.Top) / 2 - 3
					Dim y As Double = (rect.Bottom - rect.Top) / 2 - 2

					Dim pts(2) As Win32.POINT
					pts(0) = New Win32.POINT(x, y)
					pts(1) = New Win32.POINT(x + 4, y)
					pts(2) = New Win32.POINT(x + 2, y + 2)

					Win32.Polygon(dc, pts, 3)

				Catch

				End Try
				Win32.EndPaint(Handle, ps)

				m.Result = New IntPtr(0)

			Case Win32.WM.NCDESTROY
				If hFont <> IntPtr.Zero Then Win32.DeleteObject(hFont)
				MyBase.WndProc(m)

			Case Else
				MyBase.WndProc(m)
		End Select

	End Sub


End Class

Partial Public Class Max_NumericUpDown : Inherits NumericUpDown

	Dim ps As New Win32.PAINTSTRUCT

	Dim rect As Win32.RECT

	Dim c_bg, c_fg, c_frame As Win32.RGB

	Dim pause_PositionControls As Object = False

	Dim is_NC_larger As Boolean

	Dim last_enabled, last_focused As Boolean


	Public Sub New()
		Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
	End Sub
	Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
		MyBase.OnHandleCreated(e)
		' The first child is hidden, and OnMouseClick instead turns clicks on the right-hand strip
		' into steps.
		If Controls.Count > 0 Then
			Controls(0).Visible = False
		End If
	End Sub
	Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
		MyBase.OnGotFocus(e)
		Win32.InvalidateRect(Handle, IntPtr.Zero, False)
	End Sub

	Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
		MyBase.OnLostFocus(e)
		Win32.InvalidateRect(Handle, IntPtr.Zero, False)
	End Sub


	Protected Overrides Sub OnMouseClick(ByVal e As Windows.Forms.MouseEventArgs)
		MyBase.OnMouseClick(e)

		Focus()
		' The strip is half the height wide. With Width 100 and Height 24, clicks at X above 88
		' count; Y below 12 steps up, anything lower steps down.
		If e.Button = Windows.Forms.MouseButtons.Left And e.Location.X > Width - Height / 2 Then

			If e.Location.Y < Height / 2 Then
				MyBase.UpButton()
			Else
				MyBase.DownButton()
			End If
		End If

	End Sub

	Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
		MyBase.OnMouseWheel(e)

		Focus()
	End Sub


	Protected Overrides Sub OnTextBoxResize(ByVal sender As Object, ByVal e As EventArgs)
		' While px_PositionEditBox sets the flag, base layout is skipped so it cannot move the
		' second child back mid-update.
		If Not pause_PositionControls Then MyBase.OnTextBoxResize(sender, e)
	End Sub

	Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
		If Not pause_PositionControls Then MyBase.OnFontChanged(e)
	End Sub
	Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
		If Not pause_PositionControls Then MyBase.OnLayout(e)
	End Sub

	Public Sub px_PositionEditBox()
		pause_PositionControls = True

		Win32.GetClientRect(Me.Handle, rect)
		' Flag 4 is SWP_NOZORDER. For a 100 by 24 client area the child is placed at (5,3), 82
		' wide and 20 high.
		Win32.SetWindowPos(Controls(1).Handle, 0, 5, 3, rect.Right - rect.Bottom / 2 - 6, rect.Bottom - 4, 4)

		pause_PositionControls = False
	End Sub

	Public Sub NCPaint()

		SetColors_Win32()

		' NULL_BRUSH leaves the interior untouched, so only the outline is drawn, and only when
		' is_NC_larger is set.
		If is_NC_larger Then
			Win32.GetWindowRect(Handle, rect)
			Dim rcClient As New Win32.RECT(0, 0, rect.Right - rect.Left, rect.Bottom - rect.Top)
			Dim dc = Win32.GetWindowDC(Handle)

			Try
				Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_PEN.DC_PEN))
				Win32.SelectObject(dc, Win32.GetStockObject(Win32.NULL_BRUSH))
				Win32.SetDCPenColor(dc, c_frame)
				Win32.Rectangle(dc, 0, 0, rcClient.Right, rcClient.Bottom)
			Catch

			End Try
			Win32.ReleaseDC(Handle, dc)
		End If


	End Sub


	Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

		Select Case m.Msg
			Case Win32.WM_NCPAINT
				NCPaint()
				m.Result = New IntPtr(0)

			Case Win32.WM_ERASEBKGND
				m.Result = New IntPtr(1)

			Case Win32.WM_PAINT
				SetColors_Win32()

				px_PositionEditBox()

				If Not Application.RenderWithVisualStyles Then
					' &H401 combines RDW_INVALIDATE and RDW_FRAME, which also invalidates the
					' non-client area so the frame gets repainted.
					Win32.RedrawWindow(Me.Handle, 0, 0, &H401)
				End If

				Dim dc = Win32.BeginPaint(Me.Handle, ps)

				Try
					Win32.GetClientRect(Handle, rect)

					Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_PEN.DC_PEN))
					Win32.SelectObject(dc, Win32.GetStockObject(Win32.GDI_BRUSH.DC_BRUSH))

					Win32.SetDCBrushColor(dc, c_bg)
					If is_NC_larger Then
						Win32.SetDCPenColor(dc, c_bg)
					Else
						Win32.SetDCPenColor(dc, c_frame)
					End If
					Win32.Rectangle(dc, rect.Left, rect.Top, rect.Right, rect.Bottom)

					Win32.SetDCPenColor(dc, c_fg)

					' Each triangle is closed by repeating its first point. For a 100 by 24 client
					' area, x = 90.4. The upper triangle at y = 9 points up to (91.4,7), and the
					' lower one at y = 15 points down to (91.4,17).
					Dim x As Double = rect.Right - (rect.Bottom - rect.Top) / 2.5
					Dim y As Double = (rect.Bottom - rect.Top) / 2 - 3

					Dim pts(3) As Win32.POINT
					pts(0) = New Win32.POINT(x, y)
					pts(1) = New Win32.POINT(x + 2, y)
					pts(2) = New Win32.POINT(x + 1, y - 2)
					pts(3) = New Win32.POINT(x, y)

					Win32.Polyline(dc, pts, 4)

					y = (rect.Bottom - rect.Top) / 2 + 3

					pts = New Win32.POINT(3) {}
					pts(0) = New Win32.POINT(x, y)
					pts(1) = New Win32.POINT(x + 2, y)
					pts(2) = New Win32.POINT(x + 1, y + 2)
					pts(3) = New Win32.POINT(x, y)

					Win32.Polyline(dc, pts, 4)

					pts = Nothing
					ps.fErase = 0

				Catch

				End Try
				Win32.EndPaint(Me.Handle, ps)

				m.Result = New IntPtr(0)

			Case Else
				MyBase.WndProc(m)
		End Select

	End Sub
End Class
