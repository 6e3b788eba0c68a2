Namespace My.Resources

    ''' <summary>
    ''' The program's own resources (Resources.resx): its version text and two pictures.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("LordeLor.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ABVersion() As String
            Get
                Return ResourceManager.GetString("ABVersion")
            End Get
        End Property

        Friend ReadOnly Property attach() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("attach"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picts() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("picts"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
