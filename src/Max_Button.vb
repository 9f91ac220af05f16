' A flat Button that takes its colors, font and frame pens from a MaxColorsTranslator. When its
' handle is created it adopts the shared mc instance through ColorProvider, whose setter runs
' UpdateColors. OnPaint draws a two-tone bevel over the base drawing with pen1 and pen2, plus a
' dotted inner rectangle with penF. Mouse down shifts the button one pixel and swaps the bevel
' pens, mouse up reverses both changes, and focus events pick penF. When isCustomColorsTheme is
' False, the system style is used and none of this drawing happens.
Imports System.Windows
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class Max_Button
    Inherits Button

    ''' <summary>
    ''' Stays Nothing until a provider is assigned. Every handler returns early while it is Nothing.
    ''' </summary>
    Private maxColors As MaxColorsTranslator
    ''' <summary>
    ''' pen1 draws the top and left edges, pen2 the bottom and right, and penF the focus rectangle.
    ''' All three start transparent, so nothing shows before UpdateColors points them at the
    ''' provider's pens.
    ''' </summary>
    Private pen1 As Pen = New Pen(Color.Transparent)
    Private pen2 As Pen = New Pen(Color.Transparent)
    Private penF As Pen = New Pen(Color.Transparent)

    Property ColorProvider() As MaxColorsTranslator
        Get
            Return maxColors
        End Get
        Set(ByVal Value As MaxColorsTranslator)
            ' Assigning a provider re-applies its colors at once.
            maxColors = Value
            UpdateColors()
        End Set
    End Property

    Sub New()
        Me.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.UseCompatibleTextRendering = True
        Me.UseVisualStyleBackColor = True
    End Sub

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        ' Any provider assigned before the handle existed is replaced here by the shared instance.
        ColorProvider = MaxColorsTranslator.mc
    End Sub

    ''' <summary>
    ''' Hover and border colors are set equal to the background, so the flat style shows no hover
    ''' change and no border.
    ''' </summary>
    Public Sub UpdateColors()
        If maxColors IsNot Nothing Then
            Me.FlatStyle = Windows.Forms.FlatStyle.Flat 'to prevent changing width of new created control because comes from outside Flat false style
            Me.UseCompatibleTextRendering = True
            Try
                If maxColors.isCustomColorsTheme Then
                    Me.BackColor = maxColors.background
                    Me.ForeColor = maxColors.text
                    Me.FlatAppearance.CheckedBackColor = maxColors.pressedButton
                    Me.FlatAppearance.MouseOverBackColor = maxColors.background
                    If maxColors.CustomPressColor = True Then
                        Me.FlatAppearance.MouseDownBackColor = maxColors.pressedButton
                    Else
                        Me.FlatAppearance.MouseDownBackColor = maxColors.background
                    End If
                    Me.FlatAppearance.BorderColor = maxColors.background
                    Me.FlatAppearance.BorderSize = 0
                    Me.Font = maxColors.cFont
                    ' Small buttons get smaller fonts, and the second check can override the
                    ' first. A height of 17 gives 8 pt, and a height of 15 gives 7.75 pt, both in
                    ' cFont's family.
                    If Me.Size.Height < 18 Then
                        Me.UseCompatibleTextRendering = True
                    Else
                        Me.UseCompatibleTextRendering = False
                    End If
                    If Me.Size.Height < 18 Then
                        Me.Font = New Font(Me.Font.FontFamily, 8.0!)
                    End If
                    If Me.Size.Height < 16 Then
                        Me.Font = New Font(Me.Font.FontFamily, 7.75!)
                    End If
                Else
                    Me.FlatStyle = Windows.Forms.FlatStyle.System
                End If
                ' New pens are written into the provider itself, so every control sharing that
                ' provider draws with the same pens afterwards.
                If maxColors.isCustomColorsTheme Then
                    maxColors.FrameLowPen = New Pen(maxColors._dLight)
                    maxColors.FrameHighPen = New Pen(maxColors.shadow)
                Else
                    maxColors.FrameLowPen = New Pen(Color.FromKnownColor(KnownColor.ControlLightLight))
                    maxColors.FrameHighPen = New Pen(Color.FromKnownColor(KnownColor.ControlDark))
                End If
                pen1 = maxColors.FrameLowPen
                pen2 = maxColors.FrameHighPen
                penF = maxColors.FrameLostFocus
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The base paints first, so the lines drawn here sit on top of it. On a 75x23 button the bevel
    ''' runs along x = 0 and y = 0 with pen1 and along x = 74 and y = 22 with pen2, and the focus
    ''' rectangle is (3,3,68,16). The dash pattern is set on penF on every paint, and penF is the
    ''' provider's shared pen object.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Try
            If DesignMode Then Exit Sub
            If maxColors Is Nothing Then Exit Sub
            If maxColors.isCustomColorsTheme = True Then
                penF.DashPattern = New Single() {1, 1}
                e.Graphics.DrawLines(pen1, New Point() {New Point(0, Me.Height), New Point(0, 0), New Point(Me.Width, 0)})
                e.Graphics.DrawLines(pen2, New Point() {New Point(0, Me.Height - 1), New Point(Me.Width - 1, Me.Height - 1), New Point(Me.Width - 1, 0)})
                e.Graphics.DrawRectangle(penF, New Rectangle(3, 3, Me.Width - 7, Me.Height - 7))
            End If
        Catch
        End Try
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Try
            If maxColors Is Nothing Then Exit Sub
            If maxColors.isCustomColorsTheme = True Then
                ' Moving one pixel down and to the right makes the button look pressed. OnMouseUp
                ' moves it back, so the two must stay paired.
                Me.Location = New Point(Me.Location.X + 1, Me.Location.Y + 1)
                If maxColors.CustomPressColor = True Then
                    Me.FlatAppearance.MouseOverBackColor = maxColors.pressedButton
                    Me.BackColor = maxColors.pressedButton
                End If
                ' Swapping the pens turns the raised bevel into a sunken one. penF is not reset on
                ' mouse up and keeps the focus pen until LostFocus.
                penF = maxColors.FrameGotFocus
                pen1 = maxColors.FrameHighPen
                pen2 = maxColors.FrameLowPen
            End If
        Catch
        End Try
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Try
            If maxColors Is Nothing Then Exit Sub
            If maxColors.isCustomColorsTheme = True Then
                Me.Location = New Point(Me.Location.X - 1, Me.Location.Y - 1)
                If maxColors.CustomPressColor = True Then
                    Me.FlatAppearance.MouseOverBackColor = maxColors.background
                    Me.BackColor = maxColors.background
                End If
                ' After release, runs the base mouse-leave handling and then restores the raised
                ' bevel.
                MyBase.OnMouseLeave(e)
                pen1 = maxColors.FrameLowPen
                pen2 = maxColors.FrameHighPen
            End If
        Catch
        End Try
    End Sub

    Protected Shadows Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
    End Sub

    Protected Shadows Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
    End Sub

    Private Sub MyButton_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Try
            If maxColors Is Nothing Then Exit Sub
            If maxColors.isCustomColorsTheme = True Then
                penF = maxColors.FrameGotFocus
            End If
        Catch
        End Try
    End Sub

    Private Sub MyButton_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        Try
            If maxColors Is Nothing Then Exit Sub
            If maxColors.isCustomColorsTheme = True Then
                penF = maxColors.FrameLostFocus
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returning False hides the built-in focus rectangle, so focus is shown only by the dotted
    ''' rectangle drawn with penF.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowFocusCues() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
