Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MAX.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property blink_verde() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("blink_verde", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property blu_alert() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("blu_alert", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_add_12814_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_add_12814_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream.
        '''</summary>
        Friend ReadOnly Property bmk_RFS() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("bmk_RFS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_umn_11767_16() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_umn_11767_16", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_umn_14391_48() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_umn_14391_48", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_umn_22824_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_umn_22824_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_umn_32774_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_umn_32774_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_umn_34759_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_umn_34759_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_umn_37153_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_umn_37153_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_umn_37553_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_umn_37553_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_umn_38415_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_umn_38415_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_umn_39317_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_umn_39317_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_umn_39353_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_umn_39353_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_umn_40383_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_umn_40383_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property bmk_umn_41689_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("bmk_umn_41689_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.String.
        '''</summary>
        Friend ReadOnly Property is_commessa() As String
            Get
                Return ResourceManager.GetString("is_commessa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property key() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("key", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property key_disabledX2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("key_disabledX2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property key_disabledX3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("key_disabledX3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property key_RED() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("key_RED", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property key_RED_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("key_RED_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property key_RED_disabledX2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("key_RED_disabledX2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property key_RED_disabledX3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("key_RED_disabledX3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_RED_off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_RED_off", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_RED_offX2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_RED_offX2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_RED_offX3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_RED_offX3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_RED_transparent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_RED_transparent", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_RED_transparentX2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_RED_transparentX2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_RED_transparentX3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_RED_transparentX3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_RED_X2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_RED_X2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_RED_X3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_RED_X3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_transparent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_transparent", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_transparentX2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_transparentX2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_transparentX3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_transparentX3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property key_X2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("key_X2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property key_X3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("key_X3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property size12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("size12", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property size16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("size16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property size24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("size24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max3_06_00_X_RevF_0012345sim800_48() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max3_06_00_X_RevF-0012345sim800_48", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_41ac7b9_381668_12814_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_41ac7b9_381668_12814_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_479a8a5_1126227_14391_48() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_479a8a5_1126227_14391_48", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_48d9bc2_611476_22824_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_48d9bc2_611476_22824_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_48d9bc2_951625_32774_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_48d9bc2_951625_32774_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_48da765_309320_32774_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_48da765_309320_32774_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_49224f8_922040_38415_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_49224f8_922040_38415_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_49224f8_922112_39317_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_49224f8_922112_39317_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_4922892_824353_39317_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_4922892_824353_39317_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_4922892_825810_40383_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_4922892_825810_40383_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_4926b8d_1122449_48220_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_4926b8d_1122449_48220_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_4a3ef92_1100735_49344_70() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_4a3ef92_1100735_49344_70", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_49fe9af_679313_47400_48() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_49fe9af_679313_47400_48", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property max4_49fe9af_788410_34759_24() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("max4_49fe9af_788410_34759_24", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property red_alert() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("red_alert", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property verde_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("verde_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dno() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dno", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dnp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dnp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type Byte().
        '''</summary>
        Friend ReadOnly Property dnr() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("dnr", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type Byte().
        '''</summary>
        Friend ReadOnly Property _hidden() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_hidden", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property dof() As String
            Get
                Return ResourceManager.GetString("dof", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type Byte().
        '''</summary>
        Friend ReadOnly Property dpe() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("dpe", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type Byte().
        '''</summary>
        Friend ReadOnly Property dpg() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("dpg", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type Byte().
        '''</summary>
        Friend ReadOnly Property dpi() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("dpi", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type Byte().
        '''</summary>
        Friend ReadOnly Property dpl() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("dpl", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type Byte().
        '''</summary>
        Friend ReadOnly Property dpo() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("dpo", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dps() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dps", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dpt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dpt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Returns the resource set of the function-key images (keys F1..F12, N1..N12).
        '''</summary>
        Friend ReadOnly Property dnm() As System.Resources.ResourceManager
            Get
                Return ResourceManager
            End Get
        End Property
    End Module
End Namespace
