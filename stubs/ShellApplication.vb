' Stand-in for the Windows Shell's "shell.application" COM object, which D.DeactivMultiple and
' D.Deactiv ask for with CreateObject to close Explorer windows open on a licence folder. There is
' no COM off Windows; CreateObject finds this class by its ProgId. It has no Explorer windows, so
' Windows is empty. Compiled into the program off Windows only (src/SolnoLin.vbproj).

<System.Runtime.InteropServices.ProgId("shell.application")>
Public Class ShellApplication

    Public ReadOnly Property Windows As New ArrayList

End Class
