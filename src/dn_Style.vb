' Shared helpers that style WinForms forms and controls passed in as arguments: extra extended
' window styles, display-scale measurement, flat-button shades derived from the back color, and
' palette colors from MaxColorsTranslator.mc chosen by control type. SetUIStyle recurses through
' forms, panels, tab controls and group boxes so their nested controls are styled too. Controls
' are taken as Object and reached late-bound.
Imports System.Windows
Public Class dn_Style
    ''' <summary>
    ''' Each bit is ORed in only when missing, and the style is re-read before the second write so
    ''' the composited bit from the first write is kept.
    ''' </summary>
    Public Shared WriteOnly Property FormStyles() As Form

        Set(value As Form)
            Dim exstyle As Long

            exstyle = Win32.GetWindowLongW(value.Handle, Win32.GWL.GWL_EXSTYLE)
            If (exstyle And Win32.WS_EX.WS_EX_COMPOSITED) = Nothing Then
                Win32.SetWindowLongW(value.Handle, Win32.GWL.GWL_EXSTYLE, exstyle Or Win32.WS_EX.WS_EX_COMPOSITED)
            End If
            exstyle = Win32.GetWindowLongW(value.Handle, Win32.GWL.GWL_EXSTYLE)
            If (exstyle And Win32.WS_EX.WS_EX_LAYERED) = Nothing Then
                Win32.SetWindowLongW(value.Handle, Win32.GWL.GWL_EXSTYLE, exstyle Or Win32.WS_EX.WS_EX_LAYERED)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Compares a 16-pixel-high label in 8 pt Tahoma with the height AutoSize gives it; an
    ''' autosized height of 13 would give 16 / 13, about 1.23.
    ''' </summary>
    Private Shared Function getWinScale([me] As Object) As Decimal
        Dim tmp As New Label
        [me].Controls.Add(tmp)
        tmp.Size = New Point(1, 16)
        tmp.Font = New Font("Tahoma", 8)
        Dim h As Integer = tmp.Height
        tmp.AutoSize = True
        getWinScale = CDec(h / tmp.Height)
        tmp.Dispose()
    End Function
    ''' <summary>
    ''' The outer window width in pixels divided by the control's Size.Width; a 1500-pixel window
    ''' with Width 1000 gives 1.5.
    ''' </summary>
    Public Shared ReadOnly Property winScale([me] As Object) As Decimal
        Get
            Dim rect As New Win32.RECT
            Win32.GetWindowRect([me].Handle, rect)
            winScale = (rect.Right - rect.Left) / [me].size.width
        End Get
    End Property
    ''' <summary>
    ''' The physical desktop width divided by the primary screen's reported width, rounded to two
    ''' places: 2880 / 1920 = 1.5.
    ''' </summary>
    Public Shared ReadOnly Property winScale()
        Get
            Dim tmp As Double = 1
            Using G As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Dim Hdc As IntPtr = G.GetHdc
                Dim ActualResoultion As Integer = Win32.GetDeviceCaps(Hdc, 118) 'DESKTOPHORZRES

                tmp = CSng(Math.Round(ActualResoultion / CDbl(Windows.Forms.Screen.PrimaryScreen.Bounds.Width), 2))
                G.ReleaseHdc(Hdc)
            End Using
            Return tmp
        End Get
    End Property
    Public Shared WriteOnly Property button_style_borderless() As Button
        Set(value As Button)
            If TypeOf value Is Max_Button = False Then
                value.FlatAppearance.BorderColor = value.BackColor
                ' k moves the shades toward the middle: at brightness 0.2, hover is 255 * 0.27 =
                ' 68.85, rounded to 69, and pressed is 61; at 0.9 they are 212 and 219.
                Dim k As Integer = If(value.BackColor.GetBrightness < 0.5, 1, -1)
                Dim b As Double = 255 * (value.BackColor.GetBrightness + 0.07 * k),
                   c As Double = 255 * (value.BackColor.GetBrightness + 0.04 * k)

                value.FlatAppearance.MouseOverBackColor = Color.FromArgb(b, b, b)
                value.FlatAppearance.MouseDownBackColor = Color.FromArgb(c, c, c)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Scales R, G and B by b; alpha is not copied, so the result is opaque, and each product must
    ''' stay within 0..255 for FromArgb to accept it.
    ''' </summary>
    Shared Function SetBrightess(ByVal c As Color, ByVal b As Single) As Color
        Return Color.FromArgb(c.R * b, c.G * b, c.B * b)
    End Function
    Public Shared Sub SetUIStyle(b As Object, Optional winScale As Decimal = Nothing, Optional font As Font = Nothing)

        If winScale = Nothing And TypeOf b Is Form Then
        End If


        Try
        Catch

        End Try
        Try
        Catch

        End Try

        If TypeOf b Is Button Or TypeOf b Is ProgressBar Then
            b.BackColor = Px.Globals.Consts.UI.MaxColorsTranslator.mc.background
            b.ForeColor = Px.Globals.Consts.UI.MaxColorsTranslator.mc.text
        End If
        If TypeOf b Is TextBox Or TypeOf b Is NumericUpDown Or TypeOf b Is ComboBox Then
            b.BackColor = Px.Globals.Consts.UI.MaxColorsTranslator.mc.edit_bc
            b.ForeColor = Px.Globals.Consts.UI.MaxColorsTranslator.mc.edit_fc
        End If
        If TypeOf b Is ListBox Then
            b.BackColor = Px.Globals.Consts.UI.MaxColorsTranslator.mc.lv_bc
            b.ForeColor = Px.Globals.Consts.UI.MaxColorsTranslator.mc.lv_fc
        End If
        If TypeOf b Is DataGridView Then
            b.BackgroundColor = Px.Globals.Consts.UI.MaxColorsTranslator.mc.lv_bc
            b.DefaultCellStyle.BackColor = Px.Globals.Consts.UI.MaxColorsTranslator.mc.lv_bc

            b.ColumnHeadersDefaultCellStyle.BackColor = SetBrightess(b.BackgroundColor, 0.9)
        End If
        ' The type checks are independent, so a Form is colored here and again in the container
        ' block, which also recurses into its controls.
        If TypeOf b Is Form Or TypeOf b Is Label Then
            b.BackColor = Px.Globals.Consts.UI.MaxColorsTranslator.mc.background
            b.ForeColor = Px.Globals.Consts.UI.MaxColorsTranslator.mc.text
        End If

        If TypeOf b Is Form Or TypeOf b Is Panel Or TypeOf b Is TabControl Or TypeOf b Is TabPage Or TypeOf b Is GroupBox Then
            Try
                b.BackColor = Px.Globals.Consts.UI.MaxColorsTranslator.mc.background
                b.ForeColor = Px.Globals.Consts.UI.MaxColorsTranslator.mc.text
            Catch

            End Try
            ' Children receive the same winScale and font; a child that is not one of the
            ' container types is colored, but its own children are not visited.
            For Each i In b.controls
                SetUIStyle(i, winScale, font)
            Next

        End If
        If winScale = Nothing Then
        End If

    End Sub
End Class
