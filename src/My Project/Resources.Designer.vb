Namespace My.Resources

    ''' <summary>
    ''' The project's resources (My Project\Resources.resx): the dialog icons.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("GALVALIA.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property tOpen() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("tOpen"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property tSave() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("tSave"), System.Drawing.Icon)
            End Get
        End Property

    End Module

End Namespace
