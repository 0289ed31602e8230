Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to the console's resources (My Project\Resources.resx).
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Bradabex.Servicos.GerenciadorIndustrial.Console.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property background() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("background"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
