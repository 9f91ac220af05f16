' Holds one palette of named colors, a font and four frame pens that themed controls read, with
' one shared instance exposed through mc. The constructor fills a dark gray palette. WindowsColors
' overwrites part of the shared palette with system colors. calc_custom_px_colors derives the
' edit, list, disabled and frame colors from background, text, window, button, buttonText and
' pressedButton, with MaxVersion choosing between two formulas. Both shared Subs read fields of
' the shared instance, so its base colors must be set before they run.
Imports System.Drawing.Color
Imports System.Windows

Namespace Global.Px.Globals.Consts.UI

Public Class MaxColorsTranslator
    ''' <summary>
    ''' A value below 19000 selects the first branch of calc_custom_px_colors, so the default of
    ''' 18000 takes that branch.
    ''' </summary>
    Public MaxVersion As Integer = 18000
    ''' <summary>
    ''' Max_Button applies the palette, border pens and custom painting only while this is True, and
    ''' otherwise falls back to the system flat style.
    ''' </summary>
    Public isCustomColorsTheme As Boolean = True
    ''' <summary>
    ''' When True, Max_Button shows pressedButton as its background while the mouse button is held
    ''' down.
    ''' </summary>
    Public CustomPressColor As Boolean = False

    ''' <summary>
    ''' Created at load, so mc holds an instance until Nothing is assigned to it. Assigning a new
    ''' instance changes which object the shared Subs write to, but controls that already copied the
    ''' old reference keep using the old one.
    ''' </summary>
    Private Shared mcolors As New MaxColorsTranslator
    Shared Property mc() As MaxColorsTranslator
        Get
            Return mcolors
        End Get
        Set(ByVal Value As MaxColorsTranslator)
            mcolors = Value
        End Set
    End Property

    ''' <summary>
    ''' frame_c_focus is built from pressedButton, which this Sub never sets, so it takes whatever
    ''' pressedButton already holds (the constructor's blue unless it was changed).
    ''' </summary>
    Shared Sub WindowsColors()
        mcolors.background = Color.FromKnownColor(KnownColor.Control)
        mcolors.text = Color.FromKnownColor(KnownColor.ControlText)
        mcolors.shadow = Color.FromKnownColor(KnownColor.ControlDark)
        mcolors.hilight = Color.FromKnownColor(KnownColor.ControlLight)
        mcolors._dDarkShadow = Color.FromKnownColor(KnownColor.ControlDarkDark)
        mcolors._dLight = Color.FromKnownColor(KnownColor.ControlLightLight)
        mcolors.window = Color.FromKnownColor(KnownColor.Window)
        mcolors.windowText = Color.FromKnownColor(KnownColor.WindowText)
        mcolors.edit_bc = Color.FromKnownColor(KnownColor.Window)
        mcolors.edit_fc = Color.FromKnownColor(KnownColor.WindowText)
        mcolors.lv_bc = Color.FromKnownColor(KnownColor.Window)
        mcolors.lv_fc = Color.FromKnownColor(KnownColor.WindowText)
        ' frame_c must be set before frame_c_off, which mixes it in. For a background of
        ' (240,240,240), frame_c is 240*0.77 = 184.8, which rounds to 185, and frame_c_off is
        ' 240*0.7 + 185*0.3 = 223.5, which becomes 224.
        mcolors.frame_c = ConvertToGray(SetBrightess(mcolors.background, 0.77))
        mcolors.frame_c_off = ConvertToGray(MixColors(mcolors.background, mcolors.frame_c, 0.3F))
        mcolors.frame_c_focus = SetBrightess(mcolors.pressedButton, 0.85)
    End Sub

    Dim sBackColor, sForeColor, sCheckedColor, sWindow As Color
    ''' <summary>
    ''' The pens take the colors hilight, shadow and black at the moment they are built, so later
    ''' changes to those fields do not reach them. Max_Button.UpdateColors replaces FrameLowPen and
    ''' FrameHighPen.
    ''' </summary>
    Sub New()
        sBackColor = Color.FromArgb(255, 68, 68, 68) '#444444
        sForeColor = Color.FromArgb(255, 200, 200, 200) '#C8C8C8
        sCheckedColor = Color.FromArgb(255, 60, 130, 220) '#3C82DC
        sWindow = Color.FromArgb(255, 86, 86, 86) '#565656
        background = sBackColor
        text = sForeColor
        activeCommand = sCheckedColor
        window = sWindow
        windowText = sForeColor
        text_off = sForeColor
        edit_bc = sWindow
        edit_fc = sForeColor
        edit_fc_hint = sForeColor
        edit_bc_off = sWindow
        edit_fc_off = sForeColor
        frame_c = sBackColor
        frame_c_off = sBackColor
        frame_c_focus = sForeColor
        lv_bc = sWindow
        lv_fc = sForeColor
        button = Color.FromArgb(255, 100, 100, 100)
        buttonText = sForeColor
        button_hover = Color.FromArgb(255, 75, 75, 75)
        button_down = Color.FromArgb(255, 85, 85, 85)
        pressedButton = sCheckedColor
        hilightText = sCheckedColor
        itemHilight = sCheckedColor
        activeCaption = sCheckedColor
        toolTipBackground = Color.FromArgb(255, 238, 204, 85)
        toolTipText = Color.Black
        hilight = Color.FromArgb(255, 56, 56, 56)
        shadow = Color.FromArgb(255, 11, 11, 11)
        _dDarkShadow = Color.FromArgb(255, 11, 11, 11)
        _dLight = Color.FromArgb(255, 51, 51, 51)
        appWorkspace = sBackColor
        cFont = New Font("Tahoma", 8.25!)
        FrameLowPen = New Pen(hilight)
        FrameHighPen = New Pen(shadow)
        FrameGotFocus = New Pen(Color.Black)
        FrameLostFocus = New Pen(Color.Transparent)
    End Sub

    Shared Sub calc_custom_px_colors()
        If (mcolors.MaxVersion < 19000) Then
            ' A window with brightness below 0.5 gives black disabled text. Otherwise the disabled
            ' text is a gray that sits 40% of the way from background to text.
            mcolors.text_off = If(mcolors.window.GetBrightness() < 0.5, Black, ConvertToGray(MixColors(mcolors.background, mcolors.text, 0.4F)))
            mcolors.edit_bc = mcolors.window
            mcolors.edit_fc = mcolors.windowText
            mcolors.lv_bc = mcolors.window
            mcolors.lv_fc = mcolors.windowText
        Else
            mcolors.text_off = ConvertToGray(MixColors(mcolors.background, mcolors.text, 0.4F))
            ' On a light window the edit background is the button color raised by 7%, and on a
            ' dark one it is lowered by 17%, with each channel capped at 255. A button of
            ' (100,100,100) on a dark window gives (83,83,83).
            Dim m As Double = If(mcolors.window.GetBrightness() > 0.5, 1.07, 0.83)
            mcolors.edit_bc = Color.FromArgb(Math.Min(mcolors.button.R * m, 255), Math.Min(mcolors.button.G * m, 255), Math.Min(mcolors.button.B * m, 255))
            mcolors.edit_fc = mcolors.buttonText
            ' Uses a 2:1 weighted average of background and button, widened to Integer so the sum
            ' cannot overflow Byte. A background of 68 and a button of 100 give (136+100)/3 =
            ' 78.67, which becomes 79.
            mcolors.lv_bc = Color.FromArgb((CInt(mcolors.background.R) * 2 + CInt(mcolors.button.R)) / 3, (CInt(mcolors.background.G) * 2 + CInt(mcolors.button.G)) / 3, (CInt(mcolors.background.B) * 2 + CInt(mcolors.button.B)) / 3)
            mcolors.lv_fc = mcolors.buttonText
        End If
        ' These lines read the edit_bc and edit_fc values chosen in the branch above, so they must
        ' come after it.
        mcolors.edit_fc_hint = ConvertToGray(MixColors(mcolors.edit_bc, mcolors.edit_fc, 0.65F))
        mcolors.edit_bc_off = ConvertToGray(MixColors(mcolors.background, mcolors.edit_bc, 0.25F))
        mcolors.edit_fc_off = ConvertToGray(MixColors(mcolors.background, mcolors.edit_fc, 0.3F))

        mcolors.frame_c = ConvertToGray(SetBrightess(mcolors.background, 0.77))
        mcolors.frame_c_off = ConvertToGray(MixColors(mcolors.background, mcolors.frame_c, 0.3F))
        mcolors.frame_c_focus = SetBrightess(mcolors.pressedButton, 0.85)
    End Sub

    ''' <summary>
    ''' Scales each channel by b and rounds the results. The alpha channel is dropped, so the result
    ''' is opaque.
    ''' </summary>
    Private Shared Function SetBrightess(ByVal c As Color, ByVal b As Single) As Color
        Return Color.FromArgb(c.R * b, c.G * b, c.B * b)
    End Function

    ''' <summary>
    ''' Blends linearly from c1 at m = 0 to c2 at m = 1, with m clamped to that range. Mixing 68 and
    ''' 200 at 0.4 gives 40.8 + 80 = 120.8, which becomes 120 when assigned to Integer.
    ''' </summary>
    Private Shared Function MixColors(ByVal c1 As Color, ByVal c2 As Color, ByVal m As Single) As Color
        m = Math.Min(Math.Max(m, 0F), 1F)
        Dim r, g, b As Integer
        r = c1.R * (1.0! - m) + c2.R * m
        g = c1.G * (1.0! - m) + c2.G * m
        b = c1.B * (1.0! - m) + c2.B * m
        Return Color.FromArgb(r, g, b)
    End Function

    Private Shared Function ConvertToGray(ByVal c As Color) As Color
        ' CShort widens the sum so three bytes (up to 765) cannot overflow. The color (60,130,220)
        ' gives 410/3 = 136.67, so the gray is (137,137,137).
        Dim g As Integer = (CShort(c.R) + c.G + c.B) / 3
        Return Color.FromArgb(g, g, g)
    End Function
    Public background, text, activeCommand, window, windowText, text_off, _
    edit_bc, edit_fc, edit_fc_hint, edit_bc_off, edit_fc_off, frame_c, frame_c_off, frame_c_focus, _
    lv_bc, lv_fc, button, buttonText, button_hover, button_down, pressedButton, hilightText, itemHilight, activeCaption, toolTipBackground, toolTipText, hilight, shadow, _dDarkShadow, _dLight, appWorkspace As Color
    Public cFont As Font

    ''' <summary>
    ''' Max_Button uses FrameLowPen and FrameHighPen for its bevel and swaps them while pressed. It
    ''' uses FrameGotFocus and FrameLostFocus for its dotted focus rectangle.
    ''' </summary>
    Public FrameLowPen As Pen
    Public FrameHighPen As Pen
    Public FrameGotFocus As Pen
    Public FrameLostFocus As Pen
End Class

End Namespace
