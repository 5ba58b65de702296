' FlasherLib's project resources (Resources.resx), read through My.Resources.
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Public Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("FlasherLib.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Public ReadOnly Property Image() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Image"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Public ReadOnly Property Text() As String
            Get
                Return ResourceManager.GetString("Text")
            End Get
        End Property

        Public ReadOnly Property BinaryResource() As Byte()
            Get
                Return CType(ResourceManager.GetObject("BinaryResource"), Byte())
            End Get
        End Property
    End Module
End Namespace
