' FlasherLib's user settings (the settings file of My Project, in its plainest form).
Imports System.Configuration

Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits ApplicationSettingsBase

        Public Shared ReadOnly [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property EOL_LastDataSent As String
            Get
                Return CType(Me("EOL_LastDataSent"), String)
            End Get
            Set(value As String)
                Me("EOL_LastDataSent") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property EOL_LastCmdId As Byte
            Get
                Return CType(Me("EOL_LastCmdId"), Byte)
            End Get
            Set(value As Byte)
                Me("EOL_LastCmdId") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property EOL_Last_PN As String
            Get
                Return CType(Me("EOL_Last_PN"), String)
            End Get
            Set(value As String)
                Me("EOL_Last_PN") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property EOL_Last_SN As String
            Get
                Return CType(Me("EOL_Last_SN"), String)
            End Get
            Set(value As String)
                Me("EOL_Last_SN") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property EOL_Last_HW_Rev As String
            Get
                Return CType(Me("EOL_Last_HW_Rev"), String)
            End Get
            Set(value As String)
                Me("EOL_Last_HW_Rev") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property EOL_Last_HW_Date As String
            Get
                Return CType(Me("EOL_Last_HW_Date"), String)
            End Get
            Set(value As String)
                Me("EOL_Last_HW_Date") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property EOL_Last_PN_RSA As String
            Get
                Return CType(Me("EOL_Last_PN_RSA"), String)
            End Get
            Set(value As String)
                Me("EOL_Last_PN_RSA") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property EOL_Last_SN_RSA As String
            Get
                Return CType(Me("EOL_Last_SN_RSA"), String)
            End Get
            Set(value As String)
                Me("EOL_Last_SN_RSA") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property EOL_Last_HW_Rev_RSA As String
            Get
                Return CType(Me("EOL_Last_HW_Rev_RSA"), String)
            End Get
            Set(value As String)
                Me("EOL_Last_HW_Rev_RSA") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property EOL_Last_HW_Date_RSA As String
            Get
                Return CType(Me("EOL_Last_HW_Date_RSA"), String)
            End Get
            Set(value As String)
                Me("EOL_Last_HW_Date_RSA") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property EOL_LastUsedRsaHEX As String
            Get
                Return CType(Me("EOL_LastUsedRsaHEX"), String)
            End Get
            Set(value As String)
                Me("EOL_LastUsedRsaHEX") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property FLASHER_txt_sw As String
            Get
                Return CType(Me("FLASHER_txt_sw"), String)
            End Get
            Set(value As String)
                Me("FLASHER_txt_sw") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property FLASHER_txt_cal As String
            Get
                Return CType(Me("FLASHER_txt_cal"), String)
            End Get
            Set(value As String)
                Me("FLASHER_txt_cal") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property FLASHER_txt_sw_cal As String
            Get
                Return CType(Me("FLASHER_txt_sw_cal"), String)
            End Get
            Set(value As String)
                Me("FLASHER_txt_sw_cal") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property FLASHER_chk_1_sw As Boolean
            Get
                Return CType(Me("FLASHER_chk_1_sw"), Boolean)
            End Get
            Set(value As Boolean)
                Me("FLASHER_chk_1_sw") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property FLASHER_chk_1_cal As Boolean
            Get
                Return CType(Me("FLASHER_chk_1_cal"), Boolean)
            End Get
            Set(value As Boolean)
                Me("FLASHER_chk_1_cal") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property FLASHER_chk_2_sw As Boolean
            Get
                Return CType(Me("FLASHER_chk_2_sw"), Boolean)
            End Get
            Set(value As Boolean)
                Me("FLASHER_chk_2_sw") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property FLASHER_chk_2_cal As Boolean
            Get
                Return CType(Me("FLASHER_chk_2_cal"), Boolean)
            End Get
            Set(value As Boolean)
                Me("FLASHER_chk_2_cal") = value
            End Set
        End Property
    End Class

    ''' <summary>The accessor behind My.Settings; Form_Flasher calls it by this name.</summary>
    <HideModuleName()>
    Friend Module SettingsAccessor
        Friend ReadOnly Property Settings As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
