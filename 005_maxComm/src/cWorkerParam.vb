
''' <summary>
''' Carries a WorkerHelper.Mode, a COM port name and the payload that mode needs, all as public,
''' mutable members. Each constructor sets CurrentMode and ComPort, then one payload group: the
''' EEPROM dump range, the test status, an ECU updater with an optional group name, update results,
''' a diagnostic list, or a calibration offset and length. Fields that a constructor does not set
''' keep their defaults: Nothing, zero or an empty string.
''' </summary>
Public Class cWorkerParam

    Public CurrentMode As WorkerHelper.Mode

    Public Property ComPort() As String
        Get
            Return ComPortColl
        End Get
        Set(ByVal Value As String)
            ' A value equal to Common.COM_PORT_STRING_AUTO is stored as "", so the getter returns "" for it.
            If Value = Common.COM_PORT_STRING_AUTO Then
                ComPortColl = ""
            Else
                ComPortColl = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Initialized to "", so ComPort reads "" before any assignment; the getter returns this field
    ''' unchanged.
    ''' </summary>
    Private ComPortColl As String = ""

    Public EcuUpdate As CommonLibVB.EcuUpdater = Nothing
    Public UpdateInfo As CommonLibVB.EcuUpdater.Results = Nothing
    Public DiagList As tag_CONTROLLO_DIAG_List = Nothing
    ''' <summary>
    ''' CalOffset and CalLen are filled only by the last constructor and stay 0 otherwise.
    ''' </summary>
    Public CalOffset As Short
    Public CalLen As Short

    Public GroupName As String = ""
    ''' <summary>
    ''' TestStatus keeps its type's default unless the test_status constructor sets it.
    ''' </summary>
    Public TestStatus As LC02_test_status


    ''' <summary>
    ''' Both bounds stay 0 unless the dump-range constructor supplies them.
    ''' </summary>
    Public DumpAddrStart As UInt32 = 0
    Public DumpAddrStop As UInt32 = 0

    Public Sub New(mode As WorkerHelper.Mode, selected_com_port As String)
        CurrentMode = mode
        ' Assigned through the property, so the COM_PORT_STRING_AUTO check applies in every
        ' constructor.
        ComPort = selected_com_port
    End Sub

    Public Sub New(mode As WorkerHelper.Mode, selected_com_port As String, dump_addr_start As UInt32, dump_addr_stop As UInt32)
        CurrentMode = mode
        ComPort = selected_com_port
        DumpAddrStart = dump_addr_start 'inizio dell'indirizzamento per la lettura della eeprom
        DumpAddrStop = dump_addr_stop   'fine dell'indirizzamento per la lettura della eeprom
    End Sub

    Public Sub New(mode As WorkerHelper.Mode, selected_com_port As String, test_status As LC02_test_status)
        CurrentMode = mode
        ComPort = selected_com_port
        TestStatus = test_status
    End Sub

    Public Sub New(mode As WorkerHelper.Mode, selected_com_port As String, ecu_update As CommonLibVB.EcuUpdater)
        CurrentMode = mode
        ComPort = selected_com_port
        EcuUpdate = ecu_update
    End Sub

    ''' <summary>
    ''' Same as the ecu_update constructor, plus GroupName; the other constructors leave GroupName
    ''' as "".
    ''' </summary>
    Public Sub New(mode As WorkerHelper.Mode, selected_com_port As String, ecu_update As CommonLibVB.EcuUpdater, group_name As String)
        CurrentMode = mode
        ComPort = selected_com_port
        EcuUpdate = ecu_update
        GroupName = group_name
    End Sub


    Public Sub New(mode As WorkerHelper.Mode, selected_com_port As String, update_info As CommonLibVB.EcuUpdater.Results)
        CurrentMode = mode
        ComPort = selected_com_port
        UpdateInfo = update_info
    End Sub

    Public Sub New(mode As WorkerHelper.Mode, selected_com_port As String, lista_diag As tag_CONTROLLO_DIAG_List)
        CurrentMode = mode
        ComPort = selected_com_port
        DiagList = lista_diag
    End Sub

    Public Sub New(mode As WorkerHelper.Mode, selected_com_port As String, cal_offset As Short, cal_len As Short)
        CurrentMode = mode
        ComPort = selected_com_port
        CalOffset = cal_offset
        CalLen = cal_len
    End Sub


End Class
