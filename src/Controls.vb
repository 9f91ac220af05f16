''' <summary>
''' Three WinForms controls take their background and text colours from MaxColorsTranslator. The
''' label and radio button use the instance assigned to ColorProvider: each assignment calls
''' UpdateColors straight away, and while the provider is Nothing their colours stay unchanged. The
''' check box ignores any provider and reads MaxColorsTranslator.mc when its handle is created. When
''' isCustomColorsTheme is set, the check box paints itself: background, text shifted right, a
''' bevelled box and a check-mark polygon, all sized by a DPI factor.
''' </summary>
Public Class Max_Label : Inherits Label

	Dim maxColors As MaxColorsTranslator
	Public Property ColorProvider() As MaxColorsTranslator
		Get
			Return maxColors
		End Get
		Set(ByVal value As MaxColorsTranslator)
			maxColors = value
			UpdateColors()
		End Set
	End Property

	Public Sub New()
		If Not DesignMode Then
		End If
	End Sub

	Public Sub UpdateColors()
		If maxColors IsNot Nothing Then
			Me.BackColor = maxColors.background
			Me.ForeColor = maxColors.text
		End If
	End Sub
	Protected Overrides Sub OnHandleCreated(e As EventArgs)
		MyBase.OnHandleCreated(e)
	End Sub

End Class

Public Class Max_RadioButton : Inherits RadioButton

	Dim maxColors As MaxColorsTranslator
	Public Property ColorProvider() As MaxColorsTranslator
		Get
			Return maxColors
		End Get
		Set(ByVal value As MaxColorsTranslator)
			maxColors = value
			Me.UpdateColors()
		End Set
	End Property

	Public Sub UpdateColors()
		If maxColors IsNot Nothing Then
			Me.BackColor = maxColors.background
			Me.ForeColor = maxColors.text

		End If
	End Sub
End Class

Public Class Max_CheckBox : Inherits CheckBox

	Public Sub New()
		Me.FlatStyle = Windows.Forms.FlatStyle.Standard
	End Sub


	Public Sub UpdateColors()
		Me.BackColor = MaxColorsTranslator.mc.background
		Me.ForeColor = MaxColorsTranslator.mc.text
	End Sub
	Protected Overrides Sub OnHandleCreated(e As EventArgs)
		MyBase.OnHandleCreated(e)
		Me.UpdateColors()
	End Sub

	Protected Overrides Sub OnPaint(e As PaintEventArgs)

		If MaxColorsTranslator.mc.isCustomColorsTheme = False Then MyBase.OnPaint(e) : Exit Sub

		Dim g As Graphics = e.Graphics
		' DPIfactor is DpiX divided by 100, and each scaled size rounds when it is assigned to an
		' Integer. At 144 DPI the factor is 1.44, so shift_right = 21.6 → 22 and mbw = 15.84 → 16.
		' At 96 DPI shift_right is 14.4 → 14.
		Dim DPIfactor As Decimal = g.DpiX / 100
		Dim shift_right As Integer = 15 * DPIfactor

		Using bg As Brush = New SolidBrush(Me.BackColor)
			g.FillRectangle(bg, New Rectangle(0, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height))
		End Using


		Using text As Brush = New SolidBrush(If(Me.Enabled, Me.ForeColor, MaxColorsTranslator.mc.text_off))
			g.DrawString(Me.Text, Me.Font, text, New Rectangle(shift_right, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height))
		End Using

		Dim x1 As Integer = 1
		Dim y1 As Integer = 2 * DPIfactor
		Dim mbw As Integer = 11 * DPIfactor

		If Me.Enabled Then
			Using b As Brush = New SolidBrush(MaxColorsTranslator.mc.window)
				g.FillRectangle(b, New Rectangle(x1, y1, mbw, mbw))
			End Using
		End If

		' The darker edge goes on the left and top, and the highlight goes on the right and
		' bottom, so the box looks sunken.
		Using p As New Pen(MaxColorsTranslator.mc._dDarkShadow)
			g.DrawLines(p, New Point() {New Point(x1, y1 + mbw),
			New Point(x1, y1), New Point(x1 + mbw, y1)})
		End Using

		Using p As New Pen(MaxColorsTranslator.mc.hilight)
			g.DrawLines(p, New Point() {New Point(x1 + mbw, y1),
			New Point(x1 + mbw, y1 + mbw), New Point(x1, y1 + mbw)})
		End Using

		If Me.Checked Then

			Using t As Brush = New SolidBrush(If(Me.Enabled, MaxColorsTranslator.mc.windowText, MaxColorsTranslator.mc.text_off))

				Dim points() As Point = {New Point(3, 5), New Point(5, 7), New Point(9, 2), New Point(9, 3),
				New Point(5, 9), New Point(3, 7)}

				' Each point is scaled and then offset to the box corner. At factor 1.44, y1 is 3
				' and (9,2) becomes (1+12.96 → 14, 3+2.88 → 6).
				For i As Integer = 0 To points.Count - 1
					points(i).X = x1 + points(i).X * DPIfactor
					points(i).Y = y1 + points(i).Y * DPIfactor
				Next

				g.FillPolygon(t, points)
			End Using
		End If
	End Sub
End Class
