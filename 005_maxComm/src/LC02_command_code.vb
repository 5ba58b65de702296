''' <summary>
''' Command bytes of the LC02 frames. The application and bootloader codes are the ones the reply
''' parser (LC02_message_received.check) expects, taken from ProtocolCodes; LC01 uses the same
''' application codes and LC07 the same application, test and common bootloader codes. The test codes are this project's own. The ECU stand-in uses this table.
''' </summary>
Public NotInheritable Class LC02_command_code
    ' Application frames
    Public Const read_para As Byte = ProtocolCodes.Code60              '1
    ''' <summary>
    ''' LC07.MessageSender.write_parameter sends this code with the block, the big-endian offset,
    ''' the count and the size, then the data, and expects a 10-byte reply whatever the count.
    ''' </summary>
    Public Const write_parameter As Byte = ProtocolCodes.Code61        '2
    Public Const read_sysass As Byte = ProtocolCodes.Code62            '3
    Public Const read_sysvar As Byte = ProtocolCodes.Code64            '5
    Public Const version As Byte = ProtocolCodes.Code66                '7
    Public Const reset As Byte = ProtocolCodes.Code67                  '8
    ''' <summary>
    ''' One code serves four LC07.MessageSender requests, told apart only by the aux byte after it:
    ''' connect sends 1, disconnect and force_param_save send 0, and force_petrol sends 3.
    ''' </summary>
    Public Const socket_lc02 As Byte = ProtocolCodes.Code68            '9
    ''' <summary>
    ''' The rate travels as one byte that LC02_bps.ToByte derives from the text passed in, and the
    ''' reply is 7 bytes.
    ''' </summary>
    Public Const setbitrate As Byte = ProtocolCodes.Code69             '10
    ''' <summary>
    ''' The request lists each variable as its Lsb and Size, 4 bytes each, and the expected reply is
    ''' 10 bytes plus the summed sizes.
    ''' </summary>
    Public Const read_multisysvar As Byte = ProtocolCodes.Code70       '11
    Public Const read_trac As Byte = ProtocolCodes.Code72              '12
    ''' <summary>
    ''' With this code the address goes most significant byte first, and the reply is 5 bytes plus
    ''' the count asked for.
    ''' </summary>
    Public Const address_read As Byte = ProtocolCodes.Code71           '16
    Public Const address_read_multi As Byte = ProtocolCodes.Code74     '17
    Public Const get_diag_data As Byte = ProtocolCodes.Code75          '18
    Public Const get_diag_dtc As Byte = ProtocolCodes.Code76           '26
    Public Const lc02_test_inj As Byte = ProtocolCodes.Code77          '27
    Public Const get_diag_freeze_frame As Byte = ProtocolCodes.Code78  '28
    Public Const flash_erase As Byte = ProtocolCodes.Code79            '160
    Public Const flash_setaddr As Byte = ProtocolCodes.Code80          '161
    Public Const flash_read As Byte = ProtocolCodes.Code81             '162
    ''' <summary>
    ''' Each write carries the sender's rolling sequence byte before the data, starting at 1 after
    ''' the sender is built.
    ''' </summary>
    Public Const flash_write As Byte = ProtocolCodes.Code82            '163
    Public Const address_write As Byte = ProtocolCodes.Code83          '165

    ' Bootloader frames; those answered with an ack byte are 0, 4, 7, 8, 9, 13, 17, 20 and 22.
    Public Const write_test_status As Byte = ProtocolCodes.Code01      '0
    ''' <summary>
    ''' Bootloader frames put the command before the length and end in a Checksum_Max word;
    ''' BOOT_connect adds the four bytes &amp;HAA &amp;H55 &amp;HAA &amp;H55 and expects 11 bytes
    ''' back.
    ''' </summary>
    Public Const boot_connect As Byte = ProtocolCodes.Code11           '1
    Public Const boot_disconnect As Byte = ProtocolCodes.Code21        '2
    Public Const boot_get_seed As Byte = ProtocolCodes.Code02          '3
    Public Const boot_erase_blocks As Byte = ProtocolCodes.Code03      '4
    Public Const boot_fast_ctrl As Byte = ProtocolCodes.Code04         '5
    ''' <summary>
    ''' BOOT_read_test_status sends this code in a bootloader frame; the test-frame read uses
    ''' TEST_read_test_status below instead.
    ''' </summary>
    Public Const read_test_status As Byte = ProtocolCodes.Code05       '6
    Public Const boot_set_addr As Byte = ProtocolCodes.Code06          '7
    Public Const boot_write_4bytes As Byte = ProtocolCodes.Code07      '8
    ''' <summary>
    ''' The payload is the 4 key bytes; LC02_seedkey.ComputeKey turns a 32-bit seed into such a key
    ''' for one ECU family.
    ''' </summary>
    Public Const boot_unlock As Byte = ProtocolCodes.Code27            '9
    Public Const boot_get_rev As Byte = ProtocolCodes.Code15           '10
    Public Const boot_get_sn As Byte = ProtocolCodes.Code08            '11
    Public Const boot_get_ecu_type As Byte = ProtocolCodes.Code09      '12
    Public Const boot_save_app_control_params As Byte = ProtocolCodes.Code10     '13
    Public Const boot_get_app_status As Byte = ProtocolCodes.Code25    '14
    Public Const get_flash_date_time As Byte = ProtocolCodes.Code20    '15
    Public Const boot_crc16_cmd As Byte = ProtocolCodes.Code16         '16
    Public Const boot_save_app_control_xt_params As Byte = ProtocolCodes.Code17  '17
    Public Const boot_prog_state_cmd As Byte = ProtocolCodes.Code26    '18
    Public Const boot_gm_key_x2 As Byte = ProtocolCodes.Code22         '19
    Public Const boot_check_esito_erase As Byte = ProtocolCodes.Code34 '20
    Public Const boot_gm_seed As Byte = ProtocolCodes.Code18           '21
    Public Const boot_write_check As Byte = ProtocolCodes.Code19       '22
    Public Const boot_calc_crc32 As Byte = ProtocolCodes.Code35        '23
    Public Const boot_get_crc32_calc_time As Byte = ProtocolCodes.Code36         '24
    Public Const boot_erase_flash_app As Byte = ProtocolCodes.Code23   '26
    Public Const boot_erase_flash_cal As Byte = ProtocolCodes.Code24   '27
    Public Const boot_rd_4Dwords As Byte = ProtocolCodes.Code37        '28
    Public Const boot_download_frame_xt As Byte = ProtocolCodes.Code29 '30
    Public Const boot_stop_download As Byte = ProtocolCodes.Code30     '31
    Public Const boot_download_frame As Byte = ProtocolCodes.Code31    '29
    Public Const boot_get_app_control_param As Byte = ProtocolCodes.Code32       '32

    ' Test frames
    Public Const TEST_wait_hello As Byte = &H41
    ''' <summary>
    ''' Test frames are 0x02, the command, the payload length, the payload and one
    ''' Checksum_1Byte_Max byte; TEST_wait_hello above is never sent and only arms a 7-byte read.
    ''' </summary>
    Public Const TEST_hello As Byte = &H42
    Public Const TEST_watchdog_off As Byte = &H43
    Public Const TEST_delete_me As Byte = &H44
    Public Const TEST_write_trac As Byte = &H45
    Public Const TEST_setup_vref_pwm As Byte = &H46
    Public Const TEST_setup_ginj_current As Byte = &H47
    Public Const TEST__eol_ginj_test_start As Byte = &H48
    Public Const TEST__eol_ginj_test_stop As Byte = &H49
    Public Const TEST_write_trac_gm As Byte = &H4A
    ''' <summary>
    ''' The sender sets the reply length to 0 for this code, so no reply is read after it.
    ''' </summary>
    Public Const TEST_jump_in_boot As Byte = &H4B
    Public Const TEST_read_test_status As Byte = &H4C
    Public Const TEST_write_test_status As Byte = &H4D
End Class
