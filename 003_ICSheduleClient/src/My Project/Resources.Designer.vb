Namespace My.Resources

    ''' <summary>
    ''' The images in My Project/Resources.resx.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("ICSheduleClient.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property sun1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sun1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property moon1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("moon1"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
