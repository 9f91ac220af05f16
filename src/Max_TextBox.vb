' A TextBox that takes over part of its Win32 painting to recolor the frame and, when needed, draw
' its own content. WndProc handles the nonclient paint, erase, paint, focus and destroy messages.
' When the box is enabled and has text or no hint, the base paints the content and a frame is
' drawn over it. When the box is disabled, or empty with a hint, the code fills the client area
' itself and writes the text or hint with ExtTextOutW, using c_bg, c_fg, c_frame and hFont.
' SetColors_Win32 is called before those fields are read.
Imports System.Windows
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text



Partial Public Class Max_TextBox
    Inherits TextBox

    ''' <summary>
    ''' ps and rect are reused across messages instead of being created for each paint.
    ''' </summary>
    Private ps As Win32.PAINTSTRUCT
    Private rect As Win32.RECT
    Private c_bg, c_fg, c_frame As Win32.RGB
    Private hFont As IntPtr
    Private last_enabled, last_focused As Boolean
    Private hint_text As String
    ''' <summary>
    ''' Setting the hint does not trigger a repaint. The hint is drawn only on a paint where Text is
    ''' empty.
    ''' </summary>
    Property HintText() As String
        Get
            Return hint_text
        End Get
        Set(ByVal value As String)
            hint_text = value
        End Set
    End Property

    Sub UpdateColors()
    End Sub

    Sub New()
    End Sub

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        ' When the text becomes empty while a hint exists, this asks for a redraw so WM_PAINT
        ' takes the path that draws the hint.
        If Me.Text = "" And Me.HintText <> "" Then Win32.RedrawWindow(Me.Handle, 0, 0, &H1)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Windows.Forms.Message)
        Select Case m.Msg
            Case Win32.WM_SETFOCUS, Win32.WM_KILLFOCUS
                MyBase.WndProc(m)
                ' Applies only to Fixed3D without visual styles. The frame is redrawn so the
                ' WM_NCPAINT case below paints the custom border again.
                If Not Application.RenderWithVisualStyles And BorderStyle = Windows.Forms.BorderStyle.Fixed3D Then
                    Win32.RedrawWindow(Me.Handle, 0, 0, &H401) 'RDW_INVALIDATE Or RDW_FRAME
                End If
            Case Win32.WM_NCPAINT
                ' The base draws the border and scroll bars of every style first.
                MyBase.WndProc(m)
                ' The window rect is in screen coordinates, but the window DC starts at the
                ' window's top-left corner, so the code draws from (0,0). NULL_BRUSH means only
                ' outlines are drawn: one in c_frame, then SM_CXEDGE rings in c_bg over the 3D
                ' edge. For a 100x20 window and an edge of 2, the rectangles are (0,0,100,20),
                ' (1,1,99,19) and (2,2,98,18).
                If Me.BorderStyle = Windows.Forms.BorderStyle.Fixed3D Then
                    SetColors_Win32()
                    Dim hDC As IntPtr
                    Dim screen As Win32.RECT
                    Dim i As Integer
                    Win32.GetWindowRect(Me.Handle, rect)
                    '1) removing white border at top
                    screen = New Win32.RECT(0, 0, rect.Right - rect.Left, rect.Bottom - rect.Top)
                    hDC = Win32.GetWindowDC(Me.Handle)
                    Try

                        Win32.SelectObject(hDC, Win32.GetStockObject(Win32.GDI_PEN.DC_PEN))
                        Win32.SelectObject(hDC, Win32.GetStockObject(Win32.NULL_BRUSH))
                        Win32.SetDCPenColor(hDC, c_frame)
                        Win32.Rectangle(hDC, 0, 0, screen.Right, screen.Bottom)
                        Win32.SetDCPenColor(hDC, c_bg)
                        i = Win32.GetSystemMetrics(Win32.SM_CXEDGE)
                        For d As Integer = 1 To i
                            Win32.Rectangle(hDC, d, d, screen.Right - d, screen.Bottom - d)
                        Next d
                    Catch
                    End Try
                    ' Placed outside the Try so the window DC is released even when drawing
                    ' throws.
                    Win32.ReleaseDC(Me.Handle, hDC)
                End If
                m.Result = New IntPtr(0)
            Case Win32.WM_ERASEBKGND
                ' Returns 1 without calling the base, so the background is not erased separately.
                ' WM_PAINT fills it instead.
                m.Result = New IntPtr(1)
                Return
            Case Win32.WM_PAINT
                SetColors_Win32()
                ' The base paints only when the box is enabled and has text or no hint. A disabled
                ' box, or an enabled empty box with the hint "Search", falls through to the custom
                ' drawing below.
                If Me.Enabled And (Me.Text <> "" Or HintText = "") Then
                    ' Sets a left margin of 1 pixel before the base draws the text.
                    Win32.SendMessageW(Me.Handle, &HD3, 1, 1) 'EM_SETMARGINS, EC_LEFTMARGIN
                    MyBase.WndProc(m)
                    If Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle Then
                        ' Runs after the base has painted, so the FixedSingle outline ends up on
                        ' top of the client area.
                        Dim hdc As IntPtr = Win32.GetDC(Me.Handle)
                        Try
                            Win32.GetClientRect(Me.Handle, rect)
                            Win32.SelectObject(hdc, Win32.GetStockObject(Win32.GDI_PEN.DC_PEN))
                            Win32.SelectObject(hdc, Win32.GetStockObject(Win32.NULL_BRUSH))
                            Win32.SetDCPenColor(hdc, c_frame)
                            Win32.Rectangle(hdc, 0, 0, rect.Right, rect.Bottom)
                        Catch
                        End Try
                        Win32.ReleaseDC(Me.Handle, hdc)
                    End If
                Else
                    ' BeginPaint and EndPaint validate the update region, so this message is not
                    ' sent again for the same area. For FixedSingle the pen outlines the fill in
                    ' c_frame. Otherwise the pen matches the fill, so no border shows.
                    Dim hdc As IntPtr = Win32.BeginPaint(Me.Handle, ps)
                    Try
                        Win32.GetClientRect(Me.Handle, rect)
                        Win32.SelectObject(hdc, Win32.GetStockObject(Win32.GDI_BRUSH.DC_BRUSH))
                        Win32.SelectObject(hdc, Win32.GetStockObject(Win32.GDI_PEN.DC_PEN))
                        Win32.SetDCBrushColor(hdc, c_bg)
                        Win32.SetDCPenColor(hdc, If(Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle, c_frame, c_bg))
                        Win32.Rectangle(hdc, rect.Left, rect.Top, rect.Right, rect.Bottom)

                        ' The text rectangle starts from the client rect, with an extra adjustment
                        ' when FixedSingle draws its border inside the client area.
                        Dim rt As Win32.RECT = rect.Offset(2, 0, 0, 0)
                        If Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle Then
                            rt = rt.Offset(2, 2, -2, -2)
                        End If
                        Win32.SetTextColor(hdc, c_fg)
                        Win32.SetBkMode(hdc, Win32.GDI_BACK.TRANSPARENT)
                        Win32.SelectObject(hdc, hFont)
                        Dim str As String
                        ' A disabled box with text shows its text. Only an empty box with a hint
                        ' shows the hint.
                        If Me.Text <> "" Or HintText = "" Then
                            str = Me.Text
                        Else
                            str = HintText
                        End If
                        ' str.Count is the number of UTF-16 characters, which is the count
                        ' ExtTextOutW expects.
                        Win32.ExtTextOutW(hdc, rt.Left, rt.Top, 4, rt, str, str.Count, 0) 'ETO_CLIPPED
                    Catch
                    End Try
                    Win32.EndPaint(Me.Handle, ps)
                End If
                m.Result = New IntPtr(0)
            Case Win32.WM.NCDESTROY
                ' Frees the font object, if one was set, before the base tears down the window.
                If hFont <> IntPtr.Zero Then Win32.DeleteObject(hFont)
                MyBase.WndProc(m)
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub


End Class
