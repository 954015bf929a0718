Namespace My.Resources

    ''' <summary>
    ''' The program's embedded images (My.Resources), read from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Photobooth_AI_Plugin.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property btnclose() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("btnclose", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property noeffect() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("noeffect", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Rolling_1x_1_0s_200px_200px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Rolling_1x_1_0s_200px_200px", Culture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
