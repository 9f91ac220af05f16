''' <summary>
''' Shows a message box saying the program runs only as a demo.
''' </summary>
Public Class LD
    Public Shared Sub DMsg()
        MsgBox("Licence not found or failed - RNM will work only as demo")
    End Sub
End Class
