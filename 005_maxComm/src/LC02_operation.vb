Imports CommonLib
Imports CommonLibVB
Imports Yogesh.ExcelXml
Imports max_crc
Imports max_fw_reader
Imports System.Runtime.Serialization.Formatters.Binary


''' <summary>
''' Subset minimo di comandi LC2
''' </summary>
''' <remarks></remarks>
Public Class LC02_operation
  ''' <summary>
  ''' numero massimo di tentativi per l'invio dei comandi digitali
  ''' </summary>
  ''' <remarks></remarks>
  Const react_per_digital_pin As Integer = 10 'controllato 20130228
  '
  ' OK - Controllato 05/09/2012
  '
  ''' <summary>
  ''' riferimento all' objetto cls_LC02_exchanger utilizzato per la gestione delle porte seriali
  ''' </summary>
  ''' <remarks></remarks>
  Private LC02_exchanger As LC02_exchanger
  ''' <summary>
  ''' funzioni per la gestione del pannello della form chiamante
  ''' </summary>
  ''' <remarks></remarks>
  Private myWh As WorkerHelper
  ''' <summary>
  ''' forza l'uso della porta di boot
  ''' </summary>
  ''' <remarks></remarks>
  Private force_boot_point As Boolean = False
  ''' <summary>
  ''' Forza un bootloader 1.00 a comportarsi come se fosse un bootloader 1.01
  ''' non prevede comunicazione LIN di invio delle info riguardanti
  ''' lo zoom e la calibrazione in uso all'avvio della fase di upload
  ''' </summary>
  ''' <remarks></remarks>
  Private force_boot_100_to_behave_as_101 As Boolean = False
  ''' <summary>
  ''' costruttore
  ''' </summary>
  ''' <param name="exchanger"></param>
  ''' <remarks></remarks>
  Public Sub New(ByRef exchanger As LC02_exchanger)
    LC02_exchanger = exchanger
    myWh = LC02_exchanger.Worker

  End Sub

  ''' <summary>
  ''' centralizzazione delle operazioni di chiusura della porta seriale in caso di fallimento e/o annullo della sessione di comunicazione
  ''' </summary>
  ''' <param name="operation_result"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function On_Fail(Optional ByVal operation_result As Integer = 0) As Integer
    Dim op_result = operation_result
    Select Case op_result
      Case = 0
      Case Else
        LC02_exchanger.CloseComPort()
        myWh.ReportErrorCode(operation_result)
    End Select

    Return operation_result
  End Function

  ''' <summary>
  ''' funzione di uscita centralizzata
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Close() As Boolean
    'RIMOSSA 2012-11-06, rimodellazione della struttura seriale e adozione di una classe dedicata to_port_exchanger
    Try
      LC02_exchanger.CloseComPort()
    Catch ex As Exception
    End Try
    Return True
  End Function

  'NUOVA 2012-11-06, rimodellazione della struttura seriale e adozione di una classe dedicata to_port_exchanger
  ''' <summary>
  ''' Operazioni successive alla chiusura di una qualsiasi comunicazione con la porta seriale
  ''' controllato 05/09/2012
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function on_user_abort() As Integer
    With LC02_exchanger
      .CloseComPort()
      myWh.ReportStatus(My.Resources.Info_20532_Aborted_by_user)
    End With

    Return 99
  End Function

  ''' <summary>
  ''' legge la versione del firmware presente sulla ecu
  ''' </summary>
  ''' <param name="user_com_port"></param>
  ''' <param name="fw_ver"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Get_Firmware_Name(ByVal user_com_port As String, ByRef fw_ver As String) As Integer
    Const step1_default_size = 1

    With myWh
      .StepReset(step1_default_size)
      If LC02_exchanger.Connect(user_com_port) = False Then
        Return On_Fail(402)
      End If

      ' GET FIRMWARE VERSION
      fw_ver = LC02_exchanger.Get_Version()
      myWh.ReportSoftwareVersion(fw_ver)

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If
    End With

    Return On_Fail()
  End Function

  ''' <summary>
  ''' legge firmware e nome della calibrazione presenti sulla ecu e li ricerca nell'archivio
  ''' </summary>
  ''' <param name="user_com_port"></param>
  ''' <param name="ecu"></param>
  ''' <param name="b_info"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Get_Firmware_Calibration_Names(ByVal user_com_port As String, ByVal ecu As EcuUpdater, ByRef b_info As EcuUpdater.BoardInfo) As Integer
    Const step1_default_size = 3

    With myWh
      .StepReset(step1_default_size)
      If LC02_exchanger.Connect(user_com_port) = False Then
        Return On_Fail(402)
      End If

      ' GET FIRMWARE VERSION
      b_info.Firmware = LC02_exchanger.Get_Version()
      myWh.ReportSoftwareVersion(b_info.Firmware)

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      ' ricerca del firmware in archivio
      Dim fw_row As DataRow = ecu.SearchFirmware(b_info.Hardware, b_info.Firmware)
      If fw_row Is Nothing Then
        Return On_Fail(403)
      End If

      Dim cal_offset As Integer = CInt(fw_row(EcuUpdater.SectionFirmware.NomeCalibOffset.ToString()))
      Dim cal_len As Integer = CInt(fw_row(EcuUpdater.SectionFirmware.NomeCalibLen.ToString()))
      Dim cal_name As String = LC02_exchanger.Get_Calibration_Name(CShort(cal_offset), CByte(cal_len))
      b_info.Calibration = cal_name
      myWh.ReportCalibrationName(cal_name)
      .StepNext()

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      ' ricerca della calibrazione in archivio
      If ecu.SearchCalibration(b_info) Is Nothing Then
        Return On_Fail(404)
      End If
      .StepNext()
    End With

    Return On_Fail()
  End Function

#Region "Funzioni accessorie"
  ''' <summary>
  ''' banca buffer virgine
  ''' </summary>
  ''' <remarks></remarks>
  Class BankInfo
    Public Num As Byte
    Public StartAddr As UInt32
    Public BinaryData As Byte()

    Public Sub New(p_num As Byte, p_start_addr As UInt32, p_binary_data As Byte())
      Num = p_num
      StartAddr = p_start_addr
      BinaryData = p_binary_data
    End Sub
  End Class

  Class BankInfoCollection
    Inherits List(Of BankInfo)
  End Class

  Public Enum HexContentUploadMode
    Old = 0
    Firmware = 1
    Calibration = 2
    Both = 3
  End Enum

#End Region
  ''' <summary>
  ''' scrive le banche dati in flash
  ''' </summary>
  ''' <param name="user_com_port"></param>
  ''' <param name="infos"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Write_Flash_Banks(ByVal user_com_port As String, ByVal infos As BankInfoCollection) As Integer
    Const step1_default_size = 2
    Const max_attempts = 10

    With myWh
      .StepReset(step1_default_size)
      If LC02_exchanger.Connect(user_com_port) = False Then
        Return On_Fail(402)
      End If

      ' GET FIRMWARE VERSION
      Dim firmware_version = LC02_exchanger.Get_Version()
      myWh.ReportSoftwareVersion(firmware_version)

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      ' set bitrate to fast
      If LC02_exchanger.Set_BitRate(Info_20509_Communication_fast_mode) = False Then
        Return On_Fail(10000)
      End If
      LC02_exchanger.ChangeBps(CInt(Info_20509_Communication_fast_mode))

      For Each item As BankInfo In infos
        .ReportStatus((Info_20503_Erasing_bank & item.Num))
        Dim count = max_attempts
        Dim end_flag As Boolean = False
        While (count > 0) And (end_flag = False)
          If LC02_exchanger.Flash_Erase(item.Num) = False Then
            count -= 1
          Else
            end_flag = True
            .ReportStatus((Info_20488_Flash_bank_erasure_OK))
          End If

        End While
        If end_flag = False Then
          Return On_Fail(-10)
        End If

        Dim Start_Addr = item.StartAddr
        Dim LC02_copy_offset As UInt32 = 0 ' Offset di copia
        Dim num_blocks = item.BinaryData.Length \ 128
        If (item.BinaryData.Length Mod 128) <> 0 Then
          num_blocks += 1
        End If

        If LC02_exchanger.Flash_SetAddr(Start_Addr) = False Then
          Return On_Fail(-11)
        End If

        .ReportStatus((Info_20487_Flash_Address_OK & Start_Addr.ToString(Info_20593_16bit)))

        For i = 0 To num_blocks - 1
          Dim len As Integer = CInt(item.BinaryData.Length - LC02_copy_offset)
          If len > 128 Then
            len = 128
          End If

          Dim data As Byte() = New Byte(len - 1) {}
          Array.Copy(item.BinaryData, LC02_copy_offset, data, 0, len)

          If LC02_exchanger.Flash_Write(data) = False Then
            count -= 1
            If count = 0 Then
              Return On_Fail(-11)
            End If

            If LC02_exchanger.Flash_SetAddr(Start_Addr) = False Then
              Return On_Fail(-11)
            End If
            i -= 1
          Else
            LC02_copy_offset += 128
            Start_Addr += 128
            .ReportStatus((Info_20599_Written_block & (i + 1) & Info_20589__ & num_blocks))
          End If
        Next
      Next

      ' restore bitrate to 9600
      LC02_exchanger.Set_BitRate_9600()

      LC02_exchanger.ChangeBps_9600()
    End With

    Return On_Fail()
  End Function

  ''' <summary>
  ''' legge le banche dati dalla flash verso il buffer ecu_content
  ''' </summary>
  ''' <param name="user_com_port"></param>
  ''' <param name="addr_start"></param>
  ''' <param name="addr_stop"></param>
  ''' <param name="ecu_content"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Read_Flash_Banks(ByVal user_com_port As String, ByVal addr_start As UInt32, ByVal addr_stop As UInt32, ByRef ecu_content As MyBuffer) As Integer
    Const step1_default_size = 2
    Const max_attempts = 5

    With myWh
      .StepReset(step1_default_size)
      If LC02_exchanger.Connect(user_com_port) = False Then
        Return On_Fail(402)
      End If

      ' GET FIRMWARE VERSION
      Dim firmware_version = LC02_exchanger.Get_Version()

      myWh.ReportSoftwareVersion(firmware_version)

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      ' set bitrate
      If LC02_exchanger.Set_BitRate(Info_20579_Communication_slow_mode) = False Then
        Return On_Fail(10000)
      End If

      LC02_exchanger.ChangeBps(CInt(Info_20579_Communication_slow_mode))


      Dim start_addr = addr_start
      Dim count = max_attempts
      If LC02_exchanger.Flash_SetAddr(start_addr) = False Then
        Return On_Fail(-11)
      End If

      While (count > 0) And (start_addr <= addr_stop)
        Dim len = (addr_stop - start_addr) + 1
        If len > 256 Then len = 256
        LC02_exchanger.Flash_Read(CUShort(len + len Mod 2))
        myWh.ReportStatus(Info_20581_Read_block & start_addr.ToString(Info_20562_bit))

        If myWh.IsCancelled = True Then
          Return on_user_abort()
        Else
          For i = 0 To len - 1
            Dim bdata = LC02_exchanger.Get_Local_Buffer_UByte(CUShort(i))
            ecu_content.Data(CInt(start_addr + i)) = bdata
          Next
          start_addr += len
        End If
      End While

      ' restore bitrate to 9600
      LC02_exchanger.Set_BitRate_9600()
    End With


    LC02_exchanger.ChangeBps_9600()

    Return On_Fail()
  End Function
  ''' <summary>
  ''' legge il nome della calibrazione presente sulla ecu
  ''' </summary>
  ''' <param name="user_com_port"></param>
  ''' <param name="cal_offset"></param>
  ''' <param name="cal_len"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Get_Calibration_Name(ByVal user_com_port As String, ByVal cal_offset As Short, ByVal cal_len As Short) As Integer
    Const step1_default_size = 2
    With myWh
      .StepReset(step1_default_size)
      If LC02_exchanger.Connect(user_com_port) = False Then
        Return On_Fail(402)
      End If

      ' GET FIRMWARE VERSION
      Dim firmware_version = LC02_exchanger.Get_Version()
      myWh.ReportSoftwareVersion(firmware_version)

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If


      Dim cal_name As String = LC02_exchanger.Get_Calibration_Name(cal_offset, cal_len)
      myWh.ReportCalibrationName(cal_name)

      .StepNext()
    End With

    Return On_Fail()
  End Function

  ''' <summary>
  ''' legge il contenuto della calibrazione presente sulla ecu
  ''' </summary>
  ''' <param name="selected_com_port"></param>
  ''' <param name="bps"></param>
  ''' <param name="ecu_content"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Get_Calibration_Buffer(ByVal selected_com_port As String, ByVal bps As String, ByRef ecu_content As MyBuffer) As Integer
    Const step1_default_size = 2

    With myWh
      ' acquisizione calibrazione
      .StepReset(step1_default_size)
      If LC02_exchanger.Connect(selected_com_port) = False Then
        Return On_Fail(402)
      End If

      ' GET FIRMWARE VERSION
      Dim firmware_version = LC02_exchanger.Get_Version()
      myWh.ReportSoftwareVersion(firmware_version)

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      ' set bitrate to fast
      If LC02_exchanger.Set_BitRate(bps) = False Then
        Return On_Fail(10000)
      End If

      LC02_exchanger.ChangeBps(CInt(bps))

      ' EXECUTE COMMAND
      'get calibration
      Dim tmpbuf = LC02_exchanger.Get_Calibration_8k()
      If tmpbuf Is Nothing Then
        Return On_Fail(10000)
      Else
        ecu_content = New MyBuffer(tmpbuf)
      End If

      ' restore bitrate to 9600
      LC02_exchanger.Set_BitRate_9600()

      LC02_exchanger.ChangeBps_9600()

      .StepNext()
      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If
    End With

    Return On_Fail()
  End Function

  ''' <summary>
  ''' acquisizione della calibrazione dall'ecu senza eseguire la fase di connessione
  ''' </summary>
  ''' <param name="bps"></param>
  ''' <param name="ecu_content"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Get_Calibration_Buffer_Bypass_Connect(ByVal bps As String, ByRef ecu_content As MyBuffer) As Integer
    ' set bitrate to fast
    If LC02_exchanger.Set_BitRate(bps) = False Then
      Return On_Fail(10000)
    Else
      LC02_exchanger.ChangeBps(CInt(bps))
      myWh.ReportStatus(Info_20560_Communication_switched_to + bps + Info_20559_bps)
    End If

    ' EXECUTE COMMAND
    'get calibration
    Dim tmpbuf = LC02_exchanger.Get_Calibration_8k()
    If tmpbuf Is Nothing Then
      Return On_Fail(10000)
    Else
      ecu_content = New MyBuffer(tmpbuf)
    End If

    ' restore bitrate to 9600
    LC02_exchanger.Set_BitRate_9600()

    LC02_exchanger.ChangeBps_9600()
    myWh.ReportStatus(Info_20547_Restoring_default_bitrate)

    Return On_Fail()
  End Function

  ''' <summary>
  ''' acquisizione informazioni boot: versione
  ''' </summary>
  ''' <param name="selected_com_port"></param>
  ''' <param name="boot_version"></param>
  ''' <returns></returns>
  ''' <remarks>OK - Controllato [05/09/2012]</remarks>
  Public Function Get_Boot_Version(ByVal selected_com_port As String, ByRef boot_version As String) As Integer
    Const step1_default_size = 3

    With myWh
      .StepReset(step1_default_size)

      ' GET FIRMWARE VERSION
      Dim firmware_version As String = ""
      If LC02_exchanger.Connect(selected_com_port) Then
        firmware_version = LC02_exchanger.Get_Version()
        LC02_exchanger.Send_Reset()
      End If
      myWh.ReportSoftwareVersion(firmware_version)

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      '**** aggiunta della funzione di connessione al loader con proseguimento su iterazioni successive
      ' boot connect
      myWh.ReportStatus(Info_20659_Connecting_to_Bootloader)
      If boot_connect_extended(False, selected_com_port) = False Then
        Return On_Fail(103)
      End If
      System.Threading.Thread.Sleep(100) 'il delay da 50 si è dimostrato troppo corto, si é passati a 100
      .StepNext()

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If


      ' richiesta della versione
      boot_version = LC02_exchanger.Boot_Get_Boot_Rev()
      If boot_version = "" Then
        Return On_Fail(125)
      Else
        System.Threading.Thread.Sleep(100)
        LC02_exchanger.Boot_Disconnect()
        .StepNext()

      End If

    End With

    Return On_Fail()
  End Function
  ''' <summary>
  ''' acquisizione informazioni ECU/BOOT
  ''' </summary>
  ''' <param name="selected_com_port"></param>
  ''' <returns></returns>
  ''' <remarks>OK - Controllato [05/09/2012]</remarks>
  Public Function Get_Ecu_Info(ByVal selected_com_port As String) As Integer
    Const step1_default_size = 11
    With myWh
      .StepReset(step1_default_size)

      ' GET FIRMWARE VERSION
      Dim firmware_version As String = ""
      If LC02_exchanger.Connect(selected_com_port) Then
        firmware_version = LC02_exchanger.Get_Version()
        LC02_exchanger.Send_Reset()
      End If

      .SummaryClear(Info_20635_App_Version & firmware_version & Info_20624__)
      .StepNext() '2 aka step1

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      ' boot connect
      If boot_connect_extended(False, selected_com_port) = False Then
        Return On_Fail(103)
      End If
      System.Threading.Thread.Sleep(100) 'il delay da 50 si è dimostrato troppo corto, si é passati a 100
      .StepNext() '3 aka step2

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      ' serial number
      Dim serial_number = LC02_exchanger.Boot_Get_Serial_Number()
      If serial_number Is Nothing Then
        Return On_Fail(330)
      End If
      System.Threading.Thread.Sleep(100)


      .StepNext() '4 aka step3
      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      Dim ls_serial_number = New LC02_serial_number(serial_number)
      .SummaryAppend(ls_serial_number.ToString())

      ' write date
      Dim date_1970 = LC02_exchanger.Boot_Get_App_Control_Param(LC02_app_control_param_selector.AcpDATE)
      Dim unix_epoc_start As New Date(1970, 1, 1, 0, 0, 0)
      Dim local_datetime = unix_epoc_start.AddSeconds(date_1970)

      .SummaryAppendLine(Info_20629_Written_date & local_datetime.ToString(Info_20613_dd_MM_yyyy_HH_mm_ss))


      .StepNext() '5 aka step4

      'read flashing date
      Dim flash_date = LC02_exchanger.Boot_Get_Flashing_Date()

      If flash_date IsNot Nothing Then
        .SummaryAppendLine(Info_20713_Flashed_date & CStr(flash_date(2)) & Info_20697_Slash & CStr(flash_date(1)) & Info_20697_Slash & CStr(flash_date(0)))
      End If

      .StepNext() '6 aka step6

      ' app size
      Dim app_size = LC02_exchanger.Boot_Get_App_Control_Param(LC02_app_control_param_selector.AcpSIZE)
      If app_size = 0 Then
        .SummaryAppendLine(Info_20703_EEPROM_appears_empty)
      Else
        .SummaryAppendLine(Info_20684_Application_size & app_size & Info_20792_Bytes)
      End If

      ' boot version
      Dim boot_version = LC02_exchanger.Boot_Get_Boot_Rev()
      .SummaryAppendLine(Info_20786_Boot_version & boot_version)
      .StepNext() '7 aka step7

      'read ecu type
      Dim ecu_type As String = LC02_exchanger.Boot_Get_Ecu_Type()

      Try
        If ecu_type.Trim() = "" Then ecu_type = Info_20783_no_data
        .SummaryAppendLine(Info_20770_Ecu_type & ecu_type.ToString)
      Catch ex As Exception
        .SummaryAppendLine(Info_20767_Problem_with_ECU_memory_area)
      End Try


      .StepNext() '9 aka step8

      ' test status
      Dim test_status = LC02_exchanger.Boot_Read_Test_Status()
      .SummaryAppendLine(test_status.ToString())

      .StepNext() '10 aka step8


      Dim app_status = LC02_exchanger.Boot_Get_App_Status()
      .SummaryAppendLine(app_status.ToString())
      .StepNext() '11 aka step10

      ' boot disconnect
      System.Threading.Thread.Sleep(100)
      LC02_exchanger.Boot_Disconnect()

      .StepNext()

      .SummaryPrint("")
      .ReportCommInfo(LC02_exchanger.ComPort())
    End With

    Return On_Fail()
  End Function

  ''' <summary>
  ''' get serial number
  ''' </summary>
  ''' <param name="user_com_port"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Get_Serial_Number(ByVal user_com_port As String) As Integer
    Dim sn As New LC02_serial_number

    Return Get_Serial_Number(user_com_port, sn)
  End Function
  ''' <summary>
  ''' get serial number
  ''' </summary>
  ''' <param name="selected_com_port"></param>
  ''' <param name="serial_number"></param>
  ''' <returns></returns>
  ''' <remarks>OK - Controllato [05/09/2012]</remarks>
  Public Function Get_Serial_Number(ByVal selected_com_port As String, ByRef serial_number As LC02_serial_number) As Integer
    Const step1_default_size = 3

    With myWh
      .StepReset(step1_default_size)

      ' GET FIRMWARE VERSION
      Dim firmware_version As String = ""
      If LC02_exchanger.Connect(selected_com_port) Then
        firmware_version = LC02_exchanger.Get_Version()
        LC02_exchanger.Send_Reset()
      End If
      myWh.ReportSoftwareVersion(firmware_version)

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      '**** aggiunta della funzione di connessione al loader con proseguimento su iterazioni successive
      ' boot connect
      myWh.ReportStatus(Info_20749_Connecting_to_Bootloader)
      If boot_connect_extended(False, selected_com_port) = False Then
        Return On_Fail(103)
      End If
      System.Threading.Thread.Sleep(100) 'il delay da 50 si è dimostrato troppo corto, si é passati a 100
      .StepNext()

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If


      ' serial number
      Dim serial_number_buffer = LC02_exchanger.Boot_Get_Serial_Number()
      If serial_number_buffer Is Nothing Then
        Return On_Fail(330)
      End If
      System.Threading.Thread.Sleep(100)

      myWh.ReportSerialNumber(serial_number_buffer)
      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If
      serial_number.Compute(serial_number_buffer)
      System.Threading.Thread.Sleep(100)
      LC02_exchanger.Boot_Disconnect()
      .StepNext()

      .ReportCommInfo(LC02_exchanger.ComPort())
    End With

    Return On_Fail()
  End Function

  ''' <summary>
  ''' acquisizione del numero di serie dalla ECU senza eseguire la connessione
  ''' </summary>
  ''' <param name="serial_number"></param>
  ''' <returns></returns>
  ''' <remarks>OK - Controllato [05/09/2012]</remarks>
  Public Function Get_Serial_Number_Bypass_Connect(ByRef serial_number As LC02_serial_number) As Integer
    LC02_exchanger.Send_Reset()

    With myWh

      .StepNext(Info_20853_Connecting_to_Bootloader)

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      '**** aggiunta della funzione di connessione al loader con proseguimento su iterazioni successive
      ' boot connect
      If boot_connect_extended(False, "") = False Then
        Return On_Fail(103)
      End If
      System.Threading.Thread.Sleep(100) 'il delay da 50 si è dimostrato troppo corto, si é passati a 100
      .StepNext()

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      ' serial number
      Dim serial_number_buffer = LC02_exchanger.Boot_Get_Serial_Number()
      If serial_number_buffer Is Nothing Then
        Return On_Fail(330)
      End If
      System.Threading.Thread.Sleep(100)

      myWh.ReportSerialNumber(serial_number_buffer)
      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      serial_number.Compute(serial_number_buffer)
      System.Threading.Thread.Sleep(100)
      LC02_exchanger.Boot_Disconnect()
      .StepNext()
    End With

    Return On_Fail()
  End Function

  ''' <summary>
  ''' upload firmware + calibration
  ''' </summary>
  ''' <param name="user_com_port"></param>
  ''' <param name="u"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Uploda_Firmware_And_Calibration(user_com_port As String, u As EcuUpdater.Results) As Integer
    If u.fInfo.Ready = False Then Return On_Fail(550)
    With u
      If .fInfo.Ready = True Then
        If .fInfo.DoUpload = True Then
          Dim chk1 = New Crc32_Max().ComputeChecksum(.fInfo.Binario, .fInfo.Binario.Length)
          Dim chk2 As UInt32 = .fInfo.Crc32

          If chk1 <> chk2 Then Return On_Fail(510)

          Dim firm = Upload_Firmware_Byte(.fInfo.Binario, user_com_port, HexContentUploadMode.Old, LC02_boot_100_mode.BootNone)
          If firm <> 0 Then Return On_Fail(firm)
          System.Threading.Thread.Sleep(1000)

          If myWh.IsCancelled = True Then Return on_user_abort()
        End If

      End If

      If .cInfo.Ready = True Then
        If .cInfo.DoUpload = True Then

          Dim chk1 = New Crc32_Max().ComputeChecksum(.cInfo.Binario, .cInfo.Binario.Length)
          Dim chk2 As UInt32 = .cInfo.Crc32

          If chk1 <> chk2 Then Return On_Fail(511)

          Dim calib = Upload_Calibration_Byte(.cInfo.Binario, user_com_port, True)
          If calib <> 0 Then Return On_Fail(calib)
          System.Threading.Thread.Sleep(100)

          If myWh.IsCancelled = True Then Return on_user_abort()
        End If
      End If
    End With

    Return On_Fail()
  End Function
  ''' <summary>
  ''' upload firmware + calibration Step 1
  ''' </summary>
  ''' <param name="user_com_port"></param>
  ''' <param name="u"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Uploda_Firmware_And_Calibration_step1(user_com_port As String, u As EcuUpdater.Results) As Integer
    If u.fInfo.Ready = False Then Return On_Fail(550)
    With u
      If .fInfo.Ready = True Then
        If .fInfo.DoUpload = True Then
          Dim chk1 = New Crc32_Max().ComputeChecksum(.fInfo.Binario, .fInfo.Binario.Length)
          Dim chk2 As UInt32 = .fInfo.Crc32

          If chk1 <> chk2 Then Return On_Fail(510)

          Dim firm = Upload_Firmware_Byte(.fInfo.Binario, user_com_port, HexContentUploadMode.Old, LC02_boot_100_mode.BootNone, True, True, False)
          If firm <> 0 Then Return On_Fail(firm)
          System.Threading.Thread.Sleep(1000)

          If myWh.IsCancelled = True Then Return on_user_abort()
        End If

      End If
    End With

    Return On_Fail()
  End Function

  ''' <summary>
  ''' upload firmware + calibration Step2
  ''' </summary>
  ''' <param name="user_com_port"></param>
  ''' <param name="u"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Uploda_Firmware_And_Calibration_step2(user_com_port As String, u As EcuUpdater.Results) As Integer
    If u.fInfo.Ready = False Then Return On_Fail(550)
    With u

      If .cInfo.Ready = True Then
        If .cInfo.DoUpload = True Then

          Dim chk1 = New Crc32_Max().ComputeChecksum(.cInfo.Binario, .cInfo.Binario.Length)
          Dim chk2 As UInt32 = .cInfo.Crc32

          If chk1 <> chk2 Then Return On_Fail(511)

          Dim calib = Upload_Calibration_Byte(.cInfo.Binario, user_com_port, True)
          If calib <> 0 Then Return On_Fail(calib)
          System.Threading.Thread.Sleep(100)

          If myWh.IsCancelled = True Then Return on_user_abort()
        End If
      End If
    End With

    Return On_Fail()
  End Function

  ''' <summary>
  ''' verifica della protezione in scrittura headers + fw + boot loader
  ''' </summary>
  ''' <param name="user_com_port"></param>
  ''' <param name="u"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Verify_Firmware_And_Calibration(user_com_port As String, u As EcuUpdater.Results) As Integer
    Const step1_default_size = 6

    With myWh
      .StepReset(step1_default_size)
      ' acquisizione versione firmware
      If LC02_exchanger.Connect(user_com_port) = False Then
        Return On_Fail(501)
      End If

      ' GET FIRMWARE VERSION
      Dim firmware_version = LC02_exchanger.Get_Version
      myWh.ReportSoftwareVersion(firmware_version)

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      LC02_exchanger.Send_Reset()
      If boot_connect_extended(False, user_com_port) = False Then
        Return On_Fail(505)
      End If
      System.Threading.Thread.Sleep(100)

      Dim serial_number = LC02_exchanger.Boot_Get_Serial_Number()
      If serial_number Is Nothing Then
        Return On_Fail(506)
      End If
      System.Threading.Thread.Sleep(100)

      LC02_exchanger.Boot_Disconnect()
      System.Threading.Thread.Sleep(3000)

      ' ripetiamo la connessione per cercare il firmware
      If LC02_exchanger.Connect(user_com_port) = False Then
        Return On_Fail(501)
      End If
      ' GET FIRMWARE VERSION
      firmware_version = LC02_exchanger.Get_Version
      If firmware_version <> u.cInfo.Firmware Then
        Return On_Fail(502)
      End If

      Dim cal_name As String = LC02_exchanger.Get_Calibration_Name(u.fInfo.NomeCalibOffset, u.fInfo.NomeCalibLen)
      myWh.ReportCalibrationName(cal_name)
      .StepNext()

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      If cal_name.StartsWith(u.cInfo.Nome) = False Then
        Return On_Fail(504)
      End If

      If LC02_exchanger.Send_Reset_Diag_Command(u.fInfo.ResetDiagOffset, 0, 1) = False Then
        Return On_Fail(503)
      End If

      .StepNext()

      If .IsCancelled = True Then
        Return on_user_abort()
      End If

      ' go directly to app
      System.Threading.Thread.Sleep(100)
      LC02_exchanger.Disconnect()
      .StepNext()

    End With

    Return On_Fail()
  End Function
  ''' <summary>
  ''' controlla che la verifica della calibrazione lasci inalterati gli altri settaggi
  ''' </summary>
  ''' <param name="selected_com_port"></param>
  ''' <param name="nome_file"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Compare_Calibration(ByVal selected_com_port As String, ByVal nome_file As String) As Integer
    'ATTENZIONE: viene ridefinito il numero di step atteso per il completamento della procedura
    myWh.StepReset(12)

    ' controllo che il file esista
    If IO.File.Exists(nome_file) = False Then Return On_Fail(600)

    ' acquisizione del contenuto dell'immagine di calibrazione
    Dim file_content As Byte()
    Dim file_length As Integer
    Try
      file_content = IO.File.ReadAllBytes(nome_file)
    Catch ex As Exception
      Return On_Fail(601)
    End Try

    file_length = file_content.Length
    myWh.StepNext(Info_20829_Read_image_of & CStr(file_length) & Info_20813_bytes) '1

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    ' copia del buffer letto
    Dim img_cal_card As Byte() = New Byte(file_length - 1) {}
    Dim img_cal_ecu_1 As Byte() = New Byte(file_length - 1) {}
    Dim bit_flags As Byte() = New Byte(file_length - 1) {}
    Dim i As Integer
    For i = 0 To file_length - 1
      img_cal_ecu_1(i) = &HA5
      img_cal_card(i) = &H5A
      bit_flags(i) = &H0
    Next
    ' stato 2
    myWh.StepNext() '2
    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    ' connessione a porta utente
    If LC02_exchanger.Connect(selected_com_port) = False Then
      Return On_Fail(602)
    End If

    ' acquisizione versione firmware
    Dim firmware_version = LC02_exchanger.Get_Version
    myWh.ReportSoftwareVersion(firmware_version)

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    ' set bitrate to fast
    If LC02_exchanger.Set_BitRate(Info_20807_Communication_calibration) = False Then
      Return On_Fail(603)
    End If
    LC02_exchanger.ChangeBps(CInt(Info_20807_Communication_calibration))

    ' acquisizione calibrazione ecu prima dell'upload img1
    Dim img_cal_before_ecu As Byte() = LC02_exchanger.Get_Calibration_8k()
    If img_cal_before_ecu Is Nothing Then
      Return On_Fail(604)
    End If
    myWh.StepNext() '3

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    ' upload img1
    If LC02_exchanger.Write_Parameter(0, file_length, img_cal_ecu_1) = False Then
      Return On_Fail(605)
    End If

    System.Threading.Thread.Sleep(1000)
    myWh.ReportStatus(Info_20921_Disconnecting)
    LC02_exchanger.Disconnect()
    System.Threading.Thread.Sleep(1000)


    ' connessione a porta utente
    If LC02_exchanger.Connect(selected_com_port) = False Then
      Return On_Fail(602)
    End If
    myWh.ReportStatus(Info_20899_Connected)
    LC02_exchanger.Send_Reset()
    System.Threading.Thread.Sleep(1000)

    myWh.StepNext()

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    If LC02_exchanger.Connect(selected_com_port) = False Then
      Return On_Fail(602)
    End If


    ' set bitrate to fast
    If LC02_exchanger.Set_BitRate(Info_20807_Communication_calibration) = False Then
      Return On_Fail(603)
    End If
    LC02_exchanger.ChangeBps(CInt(Info_20807_Communication_calibration))

    ' acquisizione calibrazione ecu dopo l'upload img1
    Dim img_cal_after_ecu_1 As Byte() = LC02_exchanger.Get_Calibration_8k()
    If img_cal_after_ecu_1 Is Nothing Then
      Return On_Fail(606)
    End If

    myWh.StepNext()
    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    ' confronta byte a byte img_cal1 img_cal_after_ecu_1
    Dim dif_count = 0
    For i = 0 To file_length - 1
      If img_cal_after_ecu_1(i) <> img_cal_ecu_1(i) Then
        bit_flags(i) = 1
        dif_count += 1
      End If
    Next
    myWh.StepNext(Info_20889_Verification_n_differences & CStr(dif_count))
    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    ' upload img2
    If LC02_exchanger.Write_Parameter(0, file_length, img_cal_card) = False Then
      Return On_Fail(607)
    End If

    System.Threading.Thread.Sleep(1000)
    myWh.ReportStatus(Info_20921_Disconnecting)
    LC02_exchanger.Disconnect()
    System.Threading.Thread.Sleep(1000)

    ' connessione a porta utente
    If LC02_exchanger.Connect(selected_com_port) = False Then
      Return On_Fail(602)
    End If
    myWh.ReportStatus(Info_20899_Connected)
    LC02_exchanger.Send_Reset()

    System.Threading.Thread.Sleep(1000)
    myWh.StepNext()

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    If LC02_exchanger.Connect(selected_com_port) = False Then
      Return On_Fail(602)
    End If

    ' set bitrate to fast
    If LC02_exchanger.Set_BitRate(Info_20807_Communication_calibration) = False Then
      Return On_Fail(603)
    End If
    LC02_exchanger.ChangeBps(CInt(Info_20807_Communication_calibration))

    ' acquisizione calibrazione ecu dopo l'upload img2
    Dim img_cal_after_ecu_2 As Byte() = LC02_exchanger.Get_Calibration_8k()
    If img_cal_after_ecu_2 Is Nothing Then
      Return On_Fail(608)
    End If
    myWh.StepNext()

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    ' confronta byte a byte img_cal2 img_cal_after_ecu_2
    dif_count = 0
    For i = 0 To file_length - 1
      If img_cal_after_ecu_2(i) <> img_cal_card(i) Then
        bit_flags(i) = 1
        dif_count += 1
      End If
    Next
    myWh.StepNext(Info_20879_Verification_n_differences & CStr(dif_count))
    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    ' upload img_cal_before_ecu
    If LC02_exchanger.Write_Parameter(0, file_length, img_cal_before_ecu) = False Then
      Return On_Fail(609)
    End If
    System.Threading.Thread.Sleep(1000)
    myWh.ReportStatus(Info_20921_Disconnecting)
    LC02_exchanger.Disconnect()
    System.Threading.Thread.Sleep(1000)

    ' connessione a porta utente
    If LC02_exchanger.Connect(selected_com_port) = False Then
      Return On_Fail(602)
    End If
    myWh.ReportStatus(Info_20899_Connected)
    LC02_exchanger.Send_Reset()

    ' set bitrate to fast
    If LC02_exchanger.Connect(selected_com_port) = False Then
      Return On_Fail(602)
    End If
    If LC02_exchanger.Set_BitRate(Info_20807_Communication_calibration) = False Then
      Return On_Fail(603)
    End If

    LC02_exchanger.ChangeBps(CInt(Info_20807_Communication_calibration))
    ' acquisizione calibrazione ecu ripristinata
    Dim img_cal_restored_ecu As Byte() = LC02_exchanger.Get_Calibration_8k()
    For i = 0 To file_length - 1
      Dim t1 As Byte = img_cal_before_ecu(i)
      Dim t2 As Byte = img_cal_restored_ecu(i)

    Next

    myWh.StepNext()
    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    ' confronti finali
    Dim list As New List(Of Integer)
    For i = 0 To file_length - 1
      If bit_flags(i) = 1 Then list.Add(i)
    Next

    For i = 0 To file_length - 1
      Dim t1 As Byte = img_cal_before_ecu(i)
      Dim t2 As Byte = file_content(i)
      If t1 <> t2 AndAlso bit_flags(i) = 0 Then
        Return On_Fail(699)
      End If
    Next

    myWh.StepNext(Info_20989_Verification_completed)
    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    Return On_Fail()
  End Function
  ''' <summary>
  ''' upload del firmware da file
  ''' </summary>
  ''' <param name="nome_file"></param>
  ''' <param name="user_com_port"></param>
  ''' <param name="hex_content_upload_mode"></param>
  ''' <param name="manage_boot_100"></param>
  ''' <param name="long_delay_before_reconnecting"></param>
  ''' <param name="skip_end_fw_check"></param>
  ''' <param name="force_slow_mode"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Upload_Firmware_File(
    nome_file As String,
    user_com_port As String,
    hex_content_upload_mode As HexContentUploadMode,
    manage_boot_100 As LC02_boot_100_mode,
    Optional long_delay_before_reconnecting As Boolean = False,
    Optional skip_end_fw_check As Boolean = False,
    Optional force_slow_mode As Boolean = False
    ) As Integer

    If IO.File.Exists(nome_file) = False Then Return On_Fail(101)
    Dim bfr = New fw_reader(nome_file)
    Return ActualFlashFirmwareDwnl(bfr, user_com_port, hex_content_upload_mode, manage_boot_100, long_delay_before_reconnecting, skip_end_fw_check, False, force_slow_mode, False)

  End Function
  ''' <summary>
  ''' upload del firmware da buffer di memoria
  ''' </summary>
  ''' <param name="byte_array"></param>
  ''' <param name="user_com_port"></param>
  ''' <param name="hex_content_upload_mode"></param>
  ''' <param name="manage_boot_100"></param>
  ''' <param name="long_delay_before_reconnecting"></param>
  ''' <param name="skip_end_fw_check"></param>
  ''' <param name="reset_ee_flag"></param>
  ''' <param name="fail_if_app_present"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Upload_Firmware_Byte(
    ByRef byte_array() As Byte,
    user_com_port As String,
    hex_content_upload_mode As HexContentUploadMode,
    manage_boot_100 As LC02_boot_100_mode,
    Optional long_delay_before_reconnecting As Boolean = False,
    Optional skip_end_fw_check As Boolean = False,
    Optional reset_ee_flag As Boolean = False,
    Optional fail_if_app_present As Boolean = False) As Integer

    Dim bfr = New fw_reader(byte_array)
    Return ActualFlashFirmwareDwnl(bfr, user_com_port, hex_content_upload_mode, manage_boot_100, long_delay_before_reconnecting, skip_end_fw_check, reset_ee_flag, False, fail_if_app_present)

  End Function

  ''' <summary>
  ''' upload della calibrazione da file
  ''' </summary>
  ''' <param name="nome_file"></param>
  ''' <param name="user_com_port"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Upload_Calibration_File(
     nome_file As String,
     ByVal user_com_port As String
     ) As Integer

    If IO.File.Exists(nome_file) = False Then Return On_Fail(201)

    If nome_file.ToUpper.EndsWith(".BIN") Then
      Dim img_cal = IO.File.ReadAllBytes(nome_file)
      Return calibration_loader_func(img_cal, user_com_port)
    ElseIf nome_file.ToUpper.EndsWith(".MCLF") Then
      Dim outer_buffer As New tag_SaveParList
      Dim cal As Byte()
      Try
        ' Apri lo Stream dalla locazione del file.
        Using str As IO.Stream = IO.File.Open(nome_file, IO.FileMode.Open, IO.FileAccess.Read)
        ' Costruisce un BinaryFormatter.
        Dim bin As BinaryFormatter = New BinaryFormatter() With {.Binder = New tag_SaveParList_Binder}
        ' Legge dal file il contenuto.
        outer_buffer = CType(bin.Deserialize(str), tag_SaveParList)
        ' Chiude il file.
        str.Close()
        End Using

      Catch ex As Exception
        Return On_Fail(205)
      End Try

      '-- recupero il file di configurazione embedded --
      If outer_buffer.NomeConfig Is Nothing Then
        Return On_Fail(205)
      End If

      If outer_buffer.BinaryHash <> MD5Helper.GenerateHashCode(outer_buffer.BinaryData) Then
        Return On_Fail(208)
      End If


      If outer_buffer.BinaryLen = 0 Then
        Return On_Fail(209)
      End If

      ReDim cal(outer_buffer.BinaryLen - 1)
      Array.Copy(outer_buffer.BinaryData, cal, outer_buffer.BinaryLen)
      Return calibration_loader_func(cal, user_com_port, False, outer_buffer.NomeConfig)
    End If

    Return On_Fail(206)
  End Function


  ''' <summary>
  ''' upload della calibrazione dal buffer di memoria
  ''' </summary>
  ''' <param name="byte_array"></param>
  ''' <param name="user_com_port"></param>
  ''' <param name="bypass_disconnect"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Upload_Calibration_Byte(
     ByRef byte_array() As Byte,
     ByVal user_com_port As String,
     bypass_disconnect As Boolean
    ) As Integer

    Return calibration_loader_func(byte_array, user_com_port, bypass_disconnect)
  End Function

  ''' <summary>
  ''' connessione al bootloader con metodo esteso con supporto alla fase di ECU_Disconnect() estesa
  ''' </summary>
  ''' <param name="devel_mode"></param>
  ''' <param name="com_port"></param>
  ''' <param name="exchanger"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function BootConnectExtended(devel_mode As Boolean, com_port As String, ByRef exchanger As LC02_exchanger) As Boolean

    If exchanger.Boot_Connect(devel_mode, com_port) = True Then Return True

    System.Threading.Thread.Sleep(150)

    For Each v In {50, 50, 300}
      exchanger.OpenComPort()
      If exchanger.Boot_Connect(devel_mode, com_port) = True Then Return True
      System.Threading.Thread.Sleep(v)
    Next

    If exchanger.Boot_Connect(devel_mode, com_port) = False Then Return False

    Return True
  End Function
  ''' <summary>
  ''' connessione al bootloader con metodo esteso con supporto alla fase di ECU_Disconnect() estesa
  ''' </summary>
  ''' <param name="devel_mode"></param>
  ''' <param name="com_port"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function boot_connect_extended(devel_mode As Boolean, com_port As String) As Boolean
    Return BootConnectExtended(devel_mode, com_port, LC02_exchanger)
  End Function

  ''' <summary>
  ''' upload della calibrazione
  ''' </summary>
  ''' <param name="binary_file"></param>
  ''' <param name="user_com_port"></param>
  ''' <param name="bypass_disconnect"></param>
  ''' <param name="nome_config"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function calibration_loader_func(
     ByRef binary_file() As Byte,
      user_com_port As String,
     Optional bypass_disconnect As Boolean = False,
     Optional nome_config As String = "") As Integer

    'natural calculus
    Dim num_blocks As UShort = CUShort(binary_file.Length \ 256 + 1)
    Dim last_block_length = binary_file.Length Mod 256
    If last_block_length = 0 Then
      num_blocks = CUShort(num_blocks - 1)
    End If

    ' caricamento calibrazione
    'per la calibrazione il corrente loader usa una logica diversa 16/04/2012
    'effettuando la connessione alla ricerca della calibrazione
    'non verificando l'integrita del firmware
    myWh.StepReset(num_blocks + 2)
    If LC02_exchanger.Connect(user_com_port) = False Then
      Return On_Fail(202)
    End If

    ' GET FIRMWARE VERSION
    Dim firmware_version = LC02_exchanger.Get_Version
    myWh.ReportSoftwareVersion(firmware_version)

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    If Not String.IsNullOrEmpty(nome_config) Then
      If ConfigManager_Base.CheckFirmwareAndConfigCompatibility(firmware_version, nome_config) <> ConfigManager_Base.ConfigCompatibilityStatus.FullyCompatible Then
        Return On_Fail(207)
      End If
    End If

    '23/10/2014 modificati upload cal.
    LC02_exchanger.Force_Petrol()
    If LC02_exchanger.Write_Parameter(0, binary_file.Length, binary_file) = False Then
      Return On_Fail(203)
    End If

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    ' disconnect
    System.Threading.Thread.Sleep(1000)
    If firmware_version.ToUpper.StartsWith(Info_21357_k3_100) Then bypass_disconnect = False
    If bypass_disconnect = False Then
      LC02_exchanger.Disconnect()
    End If

    myWh.StepNext()

    Return On_Fail()
  End Function

  ''' <summary>
  ''' calcolo dei blocchi richiesti durante l'upload
  ''' </summary>
  ''' <param name="fw_reader"></param>
  ''' <param name="hex_content_upload_mode"></param>
  ''' <param name="use_long_commands"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function Compute_flushes(ByRef fw_reader As fw_reader, hex_content_upload_mode As HexContentUploadMode, use_long_commands As Boolean) As Integer

    If fw_reader.IsOldFirmware Then

      ' ottenimento delle info inerenti dimensione del firmware
      Dim fw_blocks_height As Integer
      If use_long_commands Then
        fw_blocks_height = fw_reader.NumBlocks_XT()
      Else
        fw_blocks_height = fw_reader.NumBlocks()
      End If

      If hex_content_upload_mode = HexContentUploadMode.Old Then
        Return fw_blocks_height + 6
      End If

    Else

      ' ottenimento delle info inerenti dimensione del firmware
      Dim fw_blocks_height As Integer
      Dim cal_blocks_height As Integer
      If use_long_commands Then
        fw_blocks_height = fw_reader.NumBlocks_XT()
        cal_blocks_height = fw_reader.CalibBlocks_XT()
      Else
        fw_blocks_height = fw_reader.NumBlocks()
        cal_blocks_height = fw_reader.CalibBlocks()
      End If

      Select Case hex_content_upload_mode
        Case HexContentUploadMode.Old, HexContentUploadMode.Firmware
          '1 boot header + blocchi dati fw + header
          Return fw_blocks_height + 5 + 5
        Case HexContentUploadMode.Calibration
          Return cal_blocks_height + 5 + 4
        Case HexContentUploadMode.Both
          Return fw_blocks_height + cal_blocks_height + 5 + 5 + 4
      End Select

    End If

    Return 0

  End Function

  ''' <summary>
  ''' esecuzione fisica dell'upload
  ''' </summary>
  ''' <param name="fw_reader"></param>
  ''' <param name="user_com_port"></param>
  ''' <param name="hex_content_upload_mode"></param>
  ''' <param name="manage_boot_100"></param>
  ''' <param name="long_delay_before_reconnecting"></param>
  ''' <param name="skip_end_fw_check"></param>
  ''' <param name="reset_ee_flag"></param>
  ''' <param name="force_slow_mode"></param>
  ''' <param name="fail_if_app_present"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function ActualFlashFirmwareDwnl(
  ByRef fw_reader As fw_reader,
  user_com_port As String,
  hex_content_upload_mode As HexContentUploadMode,
  manage_boot_100 As LC02_boot_100_mode,
  long_delay_before_reconnecting As Boolean,
  skip_end_fw_check As Boolean,
  Optional reset_ee_flag As Boolean = False,
  Optional force_slow_mode As Boolean = False,
  Optional fail_if_app_present As Boolean = False
  ) As Integer

    With myWh
      ' inizializzazione degli step attesi dall'attuale pannello
      .StepReset(3)

      Dim active_slow_mode As Boolean = False

      If Not fw_reader.IsFlashImageLoaded Then
        Return On_Fail(102)
      End If

      If hex_content_upload_mode <> HexContentUploadMode.Calibration Then

        .ReportStatus(Info_20956_Firmware_code_size & String.Format(Info_20929_0_1_KB, fw_reader.CodeSize() / 1000) & Info_21050)
        .ReportStatus(Info_21052_Flash_usage & String.Format(Info_21029_0_1_Percent, fw_reader.CodeSize() / fw_reader.FLASH_SIZE * 100) & Info_21022__)

      End If

      ' acquisizione versione firmware
      Dim firmware_version As String = ""

      If LC02_exchanger.Connect(user_com_port) Then
        ' ALL COMMANDS ARE DIRECTED TO DIESEL ECU
        firmware_version = LC02_exchanger.Get_Version()
        LC02_exchanger.Send_Reset()
      End If

      myWh.ReportSoftwareVersion(firmware_version)

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      ' transizione a porta di boot
      .ReportStatus(Info_21020_connecting_to_BL)
      If boot_connect_extended(False, user_com_port) = False Then
        Return On_Fail(103)
      End If
      System.Threading.Thread.Sleep(100)
      .StepNext()

      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If


      If manage_boot_100 Then
        If force_slow_mode Then
          .StepNext(Info_21091_Reading_General_Informations)
        Else
          If LC02_exchanger.Boot_Fast_Mode(True) Then
            LC02_exchanger.ChangeBps_115200()
            active_slow_mode = True
            System.Threading.Thread.Sleep(100)
            .StepNext(Info_21073_Reading_Boot_100_Ecu_Type)
            If LC02_exchanger.Boot_Get_Ecu_Type() <> "" Then
              .StepNext(Info_21056_Boot_100_Ecu_Type) 'passo superato
            End If
          Else
            .StepNext(Info_21091_Reading_General_Informations)
          End If
        End If

        If myWh.IsCancelled = True Then
          Return on_user_abort()
        End If

      Else
        .StepNext(Info_21091_Reading_General_Informations)
      End If

      '-- check della data di scrittura rispetto al (1/1/2100), data di default senza RTC -------------------------------------------
      If fail_if_app_present = True Then
        Dim date_1970 = LC02_exchanger.Boot_Get_App_Control_Param(LC02_app_control_param_selector.AcpDATE)
        Dim unix_epoc_start As New Date(1970, 1, 1, 0, 0, 0)
        Dim local_datetime = unix_epoc_start.AddSeconds(date_1970)

        If local_datetime.Year <= 2100 Then
          LC02_exchanger.Boot_Disconnect()
          Return On_Fail(127)
        End If
      End If
      '--------------------------------------------------------------------------------------------------------------------------------------------
      System.Threading.Thread.Sleep(100)
      .StepReset(Compute_flushes(fw_reader, hex_content_upload_mode, active_slow_mode))

      ' serial number
      Dim serial_number = LC02_exchanger.Boot_Get_Serial_Number()
      If serial_number Is Nothing Then
        Return On_Fail(130)
      End If
      System.Threading.Thread.Sleep(100)
      .ReportSerialNumber(serial_number)
      If myWh.IsCancelled = True Then
        Return on_user_abort()
      End If

      ' handling temporaneo del manage_boot100
      If Not fw_reader.IsOldFirmware And manage_boot_100 Then
        Dim ecu_type As String
        ' lettura ecu tipe nel tentativo di trovare il boot mode
        ecu_type = LC02_exchanger.Boot_Get_Ecu_Type()
        'read ecu type
        .StepNext(Info_21174_Read_buffer & ecu_type)
        If myWh.IsCancelled = True Then
          Return on_user_abort()
        End If
        Dim tmp_seed_key As LC02_seedkey

        Try
          Select Case ecu_type.Substring(0, 2)
            Case Info_21159_PS
              If (manage_boot_100 And LC02_boot_100_mode.BootPs) Then
                'passo mantenuto
              Else
                Return On_Fail(114)
              End If

            Case Info_21156_RE
              If (manage_boot_100 And LC02_boot_100_mode.BootRe) Then
                'passo mantenuto
              Else
                Return On_Fail(114)
              End If

            Case Info_21145_GM
              If (manage_boot_100 And LC02_boot_100_mode.BootGm) Then
                'passo mantenuto
              Else
                Return On_Fail(114)
              End If

            Case Info_21150_FO
              If (manage_boot_100 And LC02_boot_100_mode.BootFo) Then
                'passo mantenuto
              Else
                Return On_Fail(114)
              End If

            Case Info_21139_DS
              If (manage_boot_100 And LC02_boot_100_mode.BootDs) Then
                'passo mantenuto
              Else
                Return On_Fail(114)
              End If


            Case Info_21136_DC
              If (manage_boot_100 And LC02_boot_100_mode.BootDc) Then
                'passo mantenuto
              Else
                Return On_Fail(114)
              End If


            Case Info_21141_UZ
              If (manage_boot_100 And LC02_boot_100_mode.BootUz) Then
                'passo mantenuto
              Else
                Return On_Fail(114)
              End If


            Case Else
              If (manage_boot_100 And LC02_boot_100_mode.BootDefault) Then
                'passo mantenuto
              Else
                Return On_Fail(114)
              End If

          End Select


        Catch ex As Exception
          ecu_type = Info_21130_Error
          If (manage_boot_100 And LC02_boot_100_mode.BootDefault) Then
            'passo mantenuto
          Else
            Return On_Fail(114)
          End If

        End Try

        ' gestione unlock
        tmp_seed_key = New LC02_seedkey(ecu_type)
        Dim tmp_seed As UInt32 = LC02_exchanger.Boot_Get_Seed()
        If tmp_seed <> &H0 Then
          Dim tmp_key As UInt32 = tmp_seed_key.ComputeKey(tmp_seed)
          If force_boot_100_to_behave_as_101 Then
            LC02_exchanger.Boot_Unlock(tmp_key)
          Else
            If Not LC02_exchanger.Boot_Unlock(tmp_key) Then
              Return On_Fail(113)
            End If

            If LC02_exchanger.ReturnCode = &H0 Then ' 2012-11-03 lo seed richiesto durante la unlock deve essere ribadito
              tmp_seed = LC02_exchanger.Boot_Get_Seed()
              If tmp_seed = &H0 Then
                Return On_Fail(126)
              End If

              tmp_seed_key = New LC02_seedkey(Info_21133_PS)
              tmp_key = tmp_seed_key.ComputeKey(tmp_seed)
              If Not LC02_exchanger.Boot_Unlock(tmp_key) Then
                Return On_Fail(113)
              End If
              If LC02_exchanger.ReturnCode = &H0 Then
                Return On_Fail(114)
              End If

            End If

            .StepNext(Info_21120_Boot_Unlock)
          End If

          If myWh.IsCancelled = True Then
            Return on_user_abort()
          End If

        End If


      End If
      ' 2013-02-25 exclusion binary file
      If hex_content_upload_mode = HexContentUploadMode.Firmware Or hex_content_upload_mode = HexContentUploadMode.Both Or hex_content_upload_mode = HexContentUploadMode.Old Then

        If LC02_exchanger.Boot_Erase_Flash_App(fw_reader.CodeSizeSwapped_ByteArray) = False Then
          Return On_Fail(104)
        End If
        System.Threading.Thread.Sleep(100)

        If LC02_exchanger.Boot_Esito_Erase() = False Then
          Return On_Fail(105)
        End If
        If LC02_exchanger.ReturnCode = &H0 Then
          Return On_Fail(106)
        End If
        System.Threading.Thread.Sleep(100)

        .StepNext(Info_21239_Erasing_fw)

        If myWh.IsCancelled = True Then
          Return on_user_abort()
        End If

        If Not force_boot_point Then
          ' fix stroke list
          If reset_ee_flag AndAlso
              (fw_reader.FlashImage(&H4FFF0) = &H55 And fw_reader.FlashImage(&H4FFF1) = &HAA) Then
            fw_reader.FlashImage(&H4FFF0) = &H0
            fw_reader.FlashImage(&H4FFF1) = &H0
          End If

          If Not active_slow_mode Then

            Dim current_fw_address = fw_reader.FLASH_START

            While current_fw_address <= fw_reader.StopAddress()

              Dim BytesToRead As UInt32 = fw_reader.StopAddress() + 1 - current_fw_address
              If BytesToRead > fw_reader.BLOCK_SIZE Then BytesToRead = fw_reader.BLOCK_SIZE
              LC02_exchanger.Boot_Download_Frame(fw_reader.FlashImage, CInt(current_fw_address), CInt(BytesToRead))

              current_fw_address += BytesToRead
              .StepNext(Info_21222_Writing_fw & String.Format(Info_21214_0_16X4, current_fw_address))

              If myWh.IsCancelled = True Then
                Return on_user_abort()
              End If
              System.Threading.Thread.Sleep(200)
            End While

          Else

            Dim current_fw_address = fw_reader.FLASH_START
            Dim count As Byte = 0
            Dim tmp_block_size = 8192

            While (current_fw_address <= fw_reader.StopAddress()) And (count <= 10)

              'tmp_block_size: singola dinamica di definizione dimensione del blocco di flash in questione
              Dim BytesToRead As UInt32 = fw_reader.StopAddress() + 1 - current_fw_address
              If BytesToRead > tmp_block_size Then BytesToRead = CUInt(tmp_block_size)

              If LC02_exchanger.Boot_Download_Frame_XT(fw_reader.FlashImage, CInt(current_fw_address), CInt(BytesToRead)) = True Then
                current_fw_address += BytesToRead
                .StepNext(Info_21222_Writing_fw & String.Format(Info_21214_0_16X4, current_fw_address))
                If myWh.IsCancelled = True Then
                  Return on_user_abort()
                End If

              Else
                count += 1
              End If

            End While

            If count > 10 Then
              Return On_Fail(107)
            End If

          End If

          System.Threading.Thread.Sleep(100)


          LC02_exchanger.Boot_Stop_Download(fw_reader.CRC)
          System.Threading.Thread.Sleep(500)
          .StepNext()
          If myWh.IsCancelled = True Then
            Return on_user_abort()
          End If

          If LC02_exchanger.Boot_Write_Check() = False Then
            Return On_Fail(108)
          End If
          If LC02_exchanger.ReturnCode = &H0 Then
            Return On_Fail(109)
          End If
          System.Threading.Thread.Sleep(100)


          ' Modifica 25/03/2013
          .StepNext(Info_21200_Checking_firmware_image)

          If myWh.IsCancelled = True Then
            Return on_user_abort()
          End If
        End If

        ' verifiche crc dopo upload
        'Aggiunta controllo versione firmware per evitare problemi con versione firmware 2.5

        If Not fw_reader.IsOldFirmware Then

          Dim fw_crc As UInt32 = New Crc32_Max().ComputeChecksum(fw_reader.FlashImage, CInt(fw_reader.StartAddress()), CInt(fw_reader.CodeSize()))
          Dim ecu_crc As UInt32 = LC02_exchanger.Boot_Crc32_Calc(&H5, fw_reader.CodeSize())
          If LC02_exchanger.NoAnswerReceived Then Return On_Fail(120)

          If Not force_boot_point And fw_crc <> ecu_crc Then Return On_Fail(121)

          myWh.StepNext(Info_21191_Writing_application_control_data)

          If myWh.IsCancelled = True Then
            Return on_user_abort()
          End If

          ' add timestamp
          Dim timestamp = DateTime.Now.Subtract(#1/1/1970#).TotalSeconds

          If force_boot_100_to_behave_as_101 Then
            Dim tmp_param = New LC02_app_control_param(fw_crc,
                                                       fw_reader.CodeSize(),
                                                       CUInt(timestamp))
            If LC02_exchanger.Boot_Save_App_Control_Params(tmp_param) = False Then
              Return On_Fail(111)
            End If

            If LC02_exchanger.ReturnCode = 0 Then
              ' problemi di scrittura della control app
              Return On_Fail(112)
            End If

          Else

            Dim tmp_param = New LC02_app_control_param_xt(fw_crc,
                                                          fw_reader.CodeSize(),
                                                          CUInt(timestamp),
                                                          fw_reader.GetExtData)

            If LC02_exchanger.Boot_Save_App_Control_Params_XT(tmp_param) = False Then
              Return On_Fail(111)
            End If

            If LC02_exchanger.ReturnCode = 0 Then
              ' problemi di scrittura della control app
              Return On_Fail(112)
            End If


          End If


          .StepNext(Info_21301_Returning_to_Bootloader)

          If myWh.IsCancelled = True Then
            Return on_user_abort()
          End If

        End If
      End If


      If hex_content_upload_mode = HexContentUploadMode.Calibration Or hex_content_upload_mode = HexContentUploadMode.Both Then '####### begin calibration
        If LC02_exchanger.Boot_Erase_Flash_Cal() = False Then
          Return On_Fail(601)
        End If

        System.Threading.Thread.Sleep(100)

        If LC02_exchanger.Boot_Esito_Erase() = False Then
          Return On_Fail(602)
        End If

        If LC02_exchanger.ReturnCode = &H0 Then
          Return On_Fail(603)
        End If


        ' LC2 delay dopo timeout cumulato
        System.Threading.Thread.Sleep(100)


        .StepNext(Info_21273_Erasing_cal)

        If myWh.IsCancelled = True Then
          Return on_user_abort()
        End If


        'INIZIO CARICAMENTO CAL CON DELAY

        If Not active_slow_mode Then

          Dim current_cal_address As UInt32 = 0

          While current_cal_address < fw_reader.CALIB_MAX_SIZE

            Dim BytesToRead As UInt32 = fw_reader.CALIB_MAX_SIZE + 1 - current_cal_address
            If BytesToRead > fw_reader.BLOCK_SIZE Then BytesToRead = fw_reader.BLOCK_SIZE
            LC02_exchanger.Boot_Download_Frame(fw_reader.CalibImage, CInt(current_cal_address), CInt(BytesToRead))

            current_cal_address += BytesToRead
            .StepNext(Info_21222_Writing_fw & String.Format(Info_21214_0_16X4, current_cal_address))


            If myWh.IsCancelled = True Then
              Return on_user_abort()
            End If
            System.Threading.Thread.Sleep(200)
          End While

        Else

          Dim current_cal_address As UInt32 = 0
          Dim count As Byte = 0

          While (current_cal_address < fw_reader.CALIB_MAX_SIZE) And (count <= 10)

            Dim BytesToRead As UInt32 = fw_reader.CALIB_MAX_SIZE + 1 - current_cal_address
            If BytesToRead > fw_reader.BLOCK_SIZE_XT Then BytesToRead = fw_reader.BLOCK_SIZE_XT

            If LC02_exchanger.Boot_Download_Frame_XT(fw_reader.CalibImage, CInt(current_cal_address), CInt(BytesToRead)) = True Then

              current_cal_address += BytesToRead
              .StepNext(Info_21222_Writing_fw & String.Format(Info_21214_0_16X4, current_cal_address))


              If myWh.IsCancelled = True Then
                Return on_user_abort()
              End If

            Else
              count += 1
            End If

          End While
          If count > 10 Then
            Return On_Fail(604)
          End If

        End If

        System.Threading.Thread.Sleep(100)

        LC02_exchanger.Boot_Stop_Download(fw_reader.CalibCRC)
        System.Threading.Thread.Sleep(500)
        .StepNext()

        If myWh.IsCancelled = True Then
          Return on_user_abort()
        End If

        If LC02_exchanger.Boot_Write_Check() = False Then
          Return On_Fail(605)
        End If

        If LC02_exchanger.ReturnCode = &H0 Then
          Return On_Fail(606)
        End If

        System.Threading.Thread.Sleep(100)
        .StepNext(Info_21256_Checking_cal_image)

        If myWh.IsCancelled = True Then
          Return on_user_abort()
        End If

        'aggiunta del check crc calibrazione scrittura eseguita con successo
        '===================================================================

        If Not fw_reader.IsOldFirmware Then
          'CRC CECKING
          Dim crc32 As UInt32 = New Crc32_Max().ComputeChecksum(fw_reader.CalibImage, 0, 8192)
          Dim ecucrc32calib As UInt32 = LC02_exchanger.Boot_Crc32_Calc(1, 8192)
          If LC02_exchanger.NoAnswerReceived Then Return On_Fail(122)
          If crc32 <> ecucrc32calib Then

            Return On_Fail(123)
          End If

          'fine caricamento cal
          .StepNext(Info_21375_Upload_completed)

          If myWh.IsCancelled = True Then
            Return on_user_abort()
          End If
        End If

      End If


      '#################### end calibration

      If active_slow_mode Then
        LC02_exchanger.Boot_Fast_Mode(False)
        LC02_exchanger.ChangeBps_19200()
        active_slow_mode = False
        System.Threading.Thread.Sleep(100)

        If myWh.IsCancelled = True Then
          Return on_user_abort()
        End If

      End If

      ' boot disconnect
      LC02_exchanger.Boot_Disconnect()
      .StepNext()
      If myWh.IsCancelled = True Then

        Return on_user_abort()
      End If


      If long_delay_before_reconnecting Then
        'always force a standard waiting delay
        System.Threading.Thread.Sleep(5000)
      Else
        System.Threading.Thread.Sleep(1000)

      End If

      If skip_end_fw_check = False Then


        ' iniziare a ritetare con i delays
        If LC02_exchanger.Connect(user_com_port) = False Then
          Return On_Fail(110)
        End If

        ' GET FIRMWARE VERSION
        Dim firmware_version2 As String = LC02_exchanger.Get_Version

        myWh.ReportSoftwareVersion(firmware_version2)

        If myWh.IsCancelled = True Then
          Return on_user_abort()
        End If
      End If

      Return On_Fail() ' fine procedura
    End With
  End Function

#Region "Devel routines"

  '*********** aggiunta delle funzioni
  Public Function Devel_Upload_Firmware_File(
    nome_file As String,
    user_com_port As String
    ) As Integer
    If IO.File.Exists(nome_file) = False Then Return On_Fail(101)
    Dim fwr As New fw_reader(nome_file)
    Return devel_upload_firmware_func(fwr, user_com_port)

  End Function
  Private Function devel_upload_firmware_func(
  ByRef fw_reader As fw_reader,
     ByVal com_port As String) As Integer


    ' controllo della validità del contenuto codice caricato
    If Not fw_reader.IsFlashImageLoaded Then
      Return On_Fail(102)
    End If

    ' inizializzazione degli step attesi dall'attuale pannello
    myWh.StepReset(7 + fw_reader.NumBlocks_XT)

    myWh.ReportStatus(Info_21346_Firmware_code_size & String.Format(Info_21335_0_1_KB, fw_reader.CodeSize() / 1000) & Info_21320)
    '20120801 occupazione della scatola
    myWh.ReportStatus(Info_21314_Banks_allocated_by_the_code + String.Format(Info_21419_0_1_Percent, fw_reader.CodeSize() / fw_reader.FLASH_SIZE * 100) + Info_21420__)

    If LC02_exchanger.Connect(com_port) Then
      ' ALL COMMANDS ARE DIRECTED TO DIESEL ECU
      LC02_exchanger.Send_Reset()
    End If

    myWh.StepNext(Info_21410_Disconnected_from_LC02) '6 aka step5

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    ' transizione a porta di boot
    If boot_connect_extended(False, com_port) = False Then
      Return On_Fail(103)
    End If

    myWh.StepNext() '9 aka step8, connect and get ecu type

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    'extended but fast mode - passo necessario x fw 2.54
    If LC02_exchanger.Boot_Fast_Mode(True) = False Then
      Return On_Fail(124)
    End If
    LC02_exchanger.ChangeBps_115200()

    myWh.StepNext(Info_21386_Erasing_fw) '10 aka  step9


    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    If LC02_exchanger.Boot_Erase_Flash_App(fw_reader.CodeSizeSwapped_ByteArray) = False Then
      Return On_Fail(104)
    End If

    If LC02_exchanger.Boot_Esito_Erase() = False Then
      Return On_Fail(105)
    End If

    If LC02_exchanger.ReturnCode = &H0 Then
      Return On_Fail(106)
    End If

    myWh.StepNext(Info_21497_Loading_fw) '11

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If


    'ENTER STEP increase by bank
    Dim current_fw_address = fw_reader.FLASH_START
    Dim count As Byte = 0

    Dim tmp_block_size = 8192

    While (current_fw_address <= fw_reader.StopAddress()) And (count <= 10)
      Dim BytesToRead As UInt32 = fw_reader.StopAddress() + 1 - current_fw_address

      If BytesToRead > tmp_block_size Then BytesToRead = CUInt(tmp_block_size)
      If LC02_exchanger.Boot_Download_Frame_XT(fw_reader.FlashImage, CInt(current_fw_address), CInt(BytesToRead)) = True Then

        current_fw_address += BytesToRead
        myWh.StepNext(Info_21480_Writing_fw_up_to_address & String.Format(Info_21472_16x4, current_fw_address))


        If myWh.IsCancelled = True Then
          Return on_user_abort()
        End If

      Else
        count += 1
      End If

    End While

    If count > 10 Then
      Return On_Fail(107)
    End If

    System.Threading.Thread.Sleep(100)
    LC02_exchanger.Boot_Stop_Download(fw_reader.CRC)
    System.Threading.Thread.Sleep(100)
    myWh.StepNext() '18 scrittura crc

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    If LC02_exchanger.Boot_Write_Check() = False Then
      Return On_Fail(108)
    End If

    If LC02_exchanger.ReturnCode = &H0 Then
      Return On_Fail(109)
    End If
    '2012-15-06 inserito step di attesa del riscontro dell'ecu
    myWh.StepNext(Info_21466_Checking_firmware_image)  '19

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    LC02_exchanger.Boot_Fast_Mode(False)
    LC02_exchanger.ChangeBps_19200()

    If myWh.IsCancelled = True Then
      Return on_user_abort()
    End If

    ' boot disconnect
    LC02_exchanger.Boot_Disconnect()
    myWh.StepNext()

    Return On_Fail()
  End Function
#End Region


End Class
