' A panel whose BackColor, ForeColor and Font are copied from a MaxColorsTranslator each time one
' is assigned to ColorProvider; UpdateColors repeats the copy and does nothing while no translator
' is set.
Imports px.Globals.Consts.UI

Public Class Max_Panel
    Inherits Panel

#Region "Properties"

    Dim maxColors As MaxColorsTranslator
    Public Property ColorProvider() As MaxColorsTranslator
        Get
            Return maxColors
        End Get
        Set(value As MaxColorsTranslator)
            maxColors = value
            UpdateColors()
        End Set
    End Property
#End Region

#Region "Methods"

    Public Sub New()
        Me.BorderStyle = Windows.Forms.BorderStyle.None
        If Not DesignMode Then
        End If
    End Sub

    Public Sub UpdateColors()
        If maxColors IsNot Nothing Then
            Me.BackColor = maxColors.background
            Me.ForeColor = maxColors.text
            Me.Font = maxColors.cFont
        End If
    End Sub

#End Region

End Class
