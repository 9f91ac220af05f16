''' <summary>
''' Holds the program's identity values in one shared Main_Var instance that SInfo returns and can
''' replace. PxMain builds a licence file path from its Folder and lowercased sc, so "RNM" gives
''' rnm.dat.
''' </summary>
Public Class Main_Var
    Private Shared PxScrSc_SInfo As Main_Var = New Main_Var
    Public Shared Property SInfo As Main_Var
        Get
            Return PxScrSc_SInfo
        End Get
        Set(value As Main_Var)
            PxScrSc_SInfo = value
        End Set
    End Property
    Public Version As Integer = 7500
    Public versionStr As String = ""
    Public sc As String = "RNM"
    Public Name As String = "Render Node Manager"
    Public Folder As String = "RenderNodeManager"
    Public web_byTalmedor As String = "http://www.vendor.example"
    Public web_Buy As String = "http://www.vendor.example/shop/"
End Class

Public Class PxMain
    ''' <summary>
    ''' Built once, when PxMain is first used, so later changes to SInfo don't change this path.
    ''' </summary>
    Private Shared lFile As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Bradetix\" & Main_Var.SInfo.Folder & "\" & Main_Var.SInfo.sc.ToLower & ".dat"
    ''Email/user for licence file
    Public Shared Property lEmail() As String
        Get
            ' Each read passes the path and an empty string to E on a new A; the setter ignores
            ' assigned values.
            Return (New A).E(lFile, "")
        End Get
        Set(value As String)

        End Set
    End Property
End Class
