Namespace My.Resources

    ''' <summary>
    ''' The project's resources: the three embedded ship models, as the text of OBJ files.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("LandFlyer.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ship1() As String
            Get
                Return ResourceManager.GetString("ship1")
            End Get
        End Property

        Friend ReadOnly Property ship2() As String
            Get
                Return ResourceManager.GetString("ship2")
            End Get
        End Property

        Friend ReadOnly Property Ship3() As String
            Get
                Return ResourceManager.GetString("Ship3")
            End Get
        End Property
    End Module
End Namespace
