' The colour half of the partial themed controls: SetColors_Win32 fills the Win32 colours and
' font handles that each WndProc paints with, from the control's own colours, its Enabled and
' Focused state and the shared palette MaxColorsTranslator.mc.

Partial Public Class Max_ProgressBar
    ''' <summary>
    ''' Colours are rebuilt on every call, but hFont is created only while it is zero, so a later
    ''' Font change keeps the old handle.
    ''' </summary>
    Private Sub SetColors_Win32()
        Dim mc = MaxColorsTranslator.mc
        c_bg = New Win32.RGB(BackColor)
        c_fg = New Win32.RGB(ForeColor)
        ' A disabled bar takes the same off colour as the frame.
        c_bar = New Win32.RGB(If(Enabled, mc.activeCommand, mc.frame_c_off))
        c_frame = New Win32.RGB(If(Enabled, mc.frame_c, mc.frame_c_off))
        ' A window wider than its client area has a non-client border around it.
        has_NCborder = Width > ClientSize.Width
        If hFont = IntPtr.Zero Then hFont = Font.ToHfont()
        last_enabled = Enabled
    End Sub
End Class

Partial Public Class Max_ComboBox
    Private Sub SetColors_Win32()
        Dim mc = MaxColorsTranslator.mc
        c_bg = New Win32.RGB(If(Enabled, BackColor, mc.edit_bc_off))
        c_fg = New Win32.RGB(If(Enabled, ForeColor, mc.edit_fc_off))
        ' Disabled outranks focused, so a disabled box that has the focus still gets frame_c_off.
        c_frame = New Win32.RGB(If(Not Enabled, mc.frame_c_off, If(Focused, mc.frame_c_focus, mc.frame_c)))
        If hFont = IntPtr.Zero Then hFont = Font.ToHfont()
        last_enabled = Enabled : last_focused = Focused
    End Sub
End Class

Partial Public Class Max_NumericUpDown
    Private Sub SetColors_Win32()
        Dim mc = MaxColorsTranslator.mc
        c_bg = New Win32.RGB(If(Enabled, BackColor, mc.edit_bc_off))
        c_fg = New Win32.RGB(If(Enabled, ForeColor, mc.edit_fc_off))
        ' ContainsFocus is also true when a child window, such as the inner edit part, holds the
        ' focus.
        c_frame = New Win32.RGB(If(Not Enabled, mc.frame_c_off, If(ContainsFocus, mc.frame_c_focus, mc.frame_c)))
        is_NC_larger = Width > ClientSize.Width
        last_enabled = Enabled : last_focused = ContainsFocus
    End Sub
End Class

Partial Public Class Max_TextBox
    Private Sub SetColors_Win32()
        Dim mc = MaxColorsTranslator.mc
        c_bg = New Win32.RGB(If(Enabled, BackColor, mc.edit_bc_off))
        ' When Text is empty and HintText is set, the hint colour is used; once Text is not empty,
        ' ForeColor is used again.
        c_fg = New Win32.RGB(If(Not Enabled, mc.edit_fc_off, If(Text = "" And HintText <> "", mc.edit_fc_hint, ForeColor)))
        c_frame = New Win32.RGB(If(Not Enabled, mc.frame_c_off, If(Focused, mc.frame_c_focus, mc.frame_c)))
        If hFont = IntPtr.Zero Then hFont = Font.ToHfont()
        last_enabled = Enabled : last_focused = Focused
    End Sub
End Class

Partial Public Class px_ListView
    Private Sub SetColors_Win32()
        Dim mc = MaxColorsTranslator.mc
        cbg = New Win32.RGB(BackColor)
        cbgd = New Win32.RGB(LV_Func.darkerBGColor(BackColor, -7))
        cfg = New Win32.RGB(ForeColor)
        c_frame = New Win32.RGB(If(Enabled, mc.frame_c, mc.frame_c_off))
        header_bg = New Win32.RGB(dn_Style.SetBrightess(BackColor, 0.9))
        header_fg = New Win32.RGB(If(Enabled, mc.text, mc.text_off))
        header_frame = New Win32.RGB(mc.frame_c)
        ' The header font handle is made again only when the list's font size changes.
        If header_hFont = IntPtr.Zero Or last_header_font_size <> Font.Size Then
            ' Deleting the old handle first leaves only one live header font; the last one is
            ' deleted on NCDESTROY in WndProc.
            If header_hFont <> IntPtr.Zero Then Win32.DeleteObject(header_hFont)
            header_hFont = Font.ToHfont()
            last_header_font_size = Font.Size
        End If
        ' These flags record the state the colours were built for; OnBackColorChanged resets both.
        last_enabled = Enabled : last_focused = Focused
    End Sub
End Class
