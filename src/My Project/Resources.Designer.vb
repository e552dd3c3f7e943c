Namespace My.Resources

    ''' <summary>
    ''' The project's resources, from My Project\Resources.resx.
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("MoveItemsFaster.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The banner of the options page.
        ''' </summary>
        Friend ReadOnly Property imgbn() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imgbn"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module

End Namespace
