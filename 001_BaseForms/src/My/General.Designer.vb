Namespace My.Resources

    ''' <summary>
    ''' Strings of My\General.resx. It is a class rather than a module, so its names do not clash with those of Resources.
    ''' </summary>
    Friend NotInheritable Class General

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("General", GetType(General).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property Buscar() As String
            Get
                Return ResourceManager.GetString("Buscar")
            End Get
        End Property
    End Class
End Namespace
