Namespace My.Resources

    ''' <summary>
    ''' The project's resources (My Project\Resources.resx).
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("SolnoLin.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property fn_Z0402() As String
            Get
                Return ResourceManager.GetString("fn_Z0402")
            End Get
        End Property

    End Module

End Namespace
