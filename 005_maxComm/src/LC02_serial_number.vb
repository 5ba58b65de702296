''' <summary>
''' Serial number for LambdaCtrl #2
''' 
''' The bytes used for the ecu numbers:
'''  7   HwRev (4bit) PN (4bit)
'''  8   HwDate
'''  9   HwDate
''' 10	7	No	Serial Number
''' 11	6	No	Serial Number
''' 12	5	No	Serial Number
''' 18	3	No	Part Number
''' 19	2	No	Part Number
''' 20	1	No	Part Number
''' 
''' LC02 PN: is composed of 3 bytes, range: (from 1 to 16777215)
''' LC02 SN: is composed of 3 bytes, range: (from 1 to 16777215)
''' LC02 HwRev: 1 byte.  bit7..4 HwRev, bit3..0 PN
''' LC02 HwDate: day of the year followed by the year since 2000
'''   Format: dd/mm/yyyy
''' </summary>
Public Class LC02_serial_number

    ''' <summary>
    ''' 0                        No Error
    ''' 1-4. PN error
    ''' 5-8. SN error
    ''' 9-14 HwRev error 
    ''' 15-20 HwDate error
    ''' 21 HwDate not valid
    ''' else                    Try error
    ''' </summary>
    Public Enum SerialNumberError
        NoError = 0
        PartNumberNone
        PartNumberTooBig
        PartNumberLessThanZero
        PartNumberEqualToZero
        SerialNumberNone
        SerialNumberTooBig
        SerialNumberLessThanZero
        SerialNumberEqualToZero
        HwRevNone
        HwRevTooLong
        HwRevTooShort
        HwRevWithoutDot
        HwRev1stNumberError
        HwRev2ndNumberError
        HwDateNone
        HwDateTooLong
        HwDateTooShort
        HwDateDayError
        HwDateMonthError
        HwDateYearError
        HwDateNotValid
        TryError
    End Enum
    ' fields
    Private _partnumber, _serialnumber, _hwrev As String
    'ritorna data di produzione
    Private _hwdate As Date
    Private _ready As Boolean = False

    ''' <summary>
    ''' Creates a new object
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Creates a new object and computes the serial number and all properties
    ''' </summary>
    ''' <param name="b">Serial Number Bytes</param>
    Public Sub New(ByVal b() As Byte)
        Compute(b)
    End Sub

    ''' <summary>
    ''' Computes the passed Serial Number
    ''' </summary>
    ''' <param name="b">Serial Number Bytes</param>
    Public Sub Compute(ByVal b() As Byte)
        'legge pn
        Call ComputePartNumber(b)
        'legge sn
        Call ComputeSerial(b)
        'legge ev e hw date
        Call ComputeHw(b)
        'legge hwdatal
        Call ComputeDate(b)
        ' This is set even when the date fell back to the marker. Arrays shorter than 7 bytes
        ' throw before this line and leave Ready unchanged; 7 or 8 bytes only lose the date.
        _ready = True    'serial valido
    End Sub

    ''' <summary>
    ''' Writes a string representation of the Serial Number
    ''' </summary>
    ''' <returns>String</returns>
    Public Overrides Function ToString() As String
        Dim str As String = ""
        If _ready Then
            str += "PN = " + EcuPN + vbCrLf
            str += "SN = " + EcuSN + vbCrLf
            str += "HwDate = " + HwDate + vbCrLf
            str += "HwRev = " + HwRev + vbCrLf
        End If
        Return str
    End Function

    ''' <summary>
    ''' Marks the Serial Number as not read
    ''' </summary>
    Public Sub Clear()
        ' Only the flag is reset; the stored values stay until the next Compute or FromUserText.
        _ready = False
    End Sub

    ''' <summary>
    ''' Gets if the Serial number was read or computed correctly
    ''' </summary>
    Public ReadOnly Property Ready As Boolean
        Get
            Return _ready
        End Get
    End Property

    ' --------------------------------------------------------------------

    ' legge serial number per lc2
    Private Sub ComputePartNumber(ByVal b() As Byte)
        ' Three bytes with b(2) most significant, giving 0 to 16777215. Example: 64, 226, 1 gives
        ' 123456.
        _partnumber = CStr(b(2) * 65536 + b(1) * 256 + b(0))
    End Sub
    Private Sub ComputeSerial(ByVal b() As Byte)
        _serialnumber = CStr(b(5) * 65536 + b(4) * 256 + b(3))
    End Sub
    Private Sub ComputeHw(ByVal b() As Byte)
        ' The high nibble is the first digit and the low nibble the second: 0x23 gives "2.3".
        ' Nibbles above 9 give two-digit parts such as "10.5".
        _hwrev = CStr((b(6) And &HF0) >> 4) + "." + CStr(b(6) And &HF)
    End Sub

    'legge hwdate
    Private Sub ComputeDate(ByVal b() As Byte)
        Try
            ' The date is packed as decimal digits: the leading digits are the day of the year and
            ' the last two are the year since 2000. Example: 4512 gives day 45 of 2012, which is
            ' 14/02/2012.
            Dim ns As Integer = b(8) * 256 + b(7)
            Dim str As String = ns.ToString
            Dim anno As Integer = Val("20" + str.Substring(str.Length - 2, 2))
            ' With only two digits the day part is empty, so Val returns 0 and the result is the
            ' last day of the previous year. With a single digit the Substring above throws and
            ' the fallback below is used.
            Dim giorno As Integer = Val(str.Substring(0, str.Length - 2))
            Dim testleap As Boolean = Date.IsLeapYear(anno)
            Dim d As New Date(anno, 1, 1)
            _hwdate = d.AddDays(giorno - 1)
        Catch ex As Exception
            ' Year 2000 is the "no date" marker. HwDate shows "N/A" for it, so a genuine date in
            ' 2000 also reads as "N/A".
            _hwdate = New Date(2000, 1, 1)
        End Try
    End Sub

    ' --------------------------------------------------------------------

    Public ReadOnly Property EcuPN As String
        Get
            Return _partnumber
        End Get
    End Property
    Public ReadOnly Property EcuSN As String
        Get
            Return _serialnumber
        End Get
    End Property
    Public ReadOnly Property HwRev As String
        Get
            Return _hwrev
        End Get
    End Property
    Public ReadOnly Property HwDate As String
        Get
            If _hwdate.Year = 2000 Then Return "N/A"
            Return _hwdate.ToString("dd/MM/yyyy")
        End Get
    End Property
    Public ReadOnly Property HwDate(ByVal format As String) As String
        Get
            If _hwdate.Year = 2000 Then Return "N/A"
            Return _hwdate.ToString(format)
        End Get
    End Property

    ''' <summary>
    ''' Write a report about the Serial Number.  A file will be created.  If ready is false nothing is written
    ''' </summary>
    ''' <param name="nome_file">File name where write the report</param>
    ''' <returns>True if were able to write the report, false if not</returns>
    Public Function WriteReport(ByVal nome_file As String) As Boolean
        'scrive il report su un file
        If Ready = False Then
            Return False 'serial non letto, nn ci sono dati
        End If
        Dim str As String = ""
        ' The report lines are PN, SN, HwRev, date, which differs from the order used by ToString.
        str += EcuPN + CR_LF
        str += EcuSN + CR_LF
        str += HwRev + CR_LF
        str += HwDate(LC02.AnceControl.strHwDate) + CR_LF
        Try
            ' Overwrites an existing file. Any write error returns False instead of throwing.
            System.IO.File.WriteAllText(nome_file, str)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the passed serial number after checking all the parameters
    ''' </summary>
    ''' <param name="pn">Part Number</param>
    ''' <param name="sn">Serial Number</param>
    ''' <param name="hwrev">Hardware Revision</param>
    ''' <param name="hwdate">Hardware Production Date</param>
    ''' <returns>No Error or the parameter that has the issue</returns>
    Public Function FromUserText(ByVal pn As String, ByVal sn As String, ByVal hwrev As String, ByVal hwdate As String) As SerialNumberError
        pn = pn.Trim
        sn = sn.Trim
        hwrev = hwrev.Trim
        hwdate = hwdate.Trim
        'check if fields are empty
        If pn = "" Then
            Return SerialNumberError.PartNumberNone
        ElseIf sn = "" Then
            Return SerialNumberError.SerialNumberNone
        ElseIf hwrev = "" Then
            Return SerialNumberError.HwRevNone
        ElseIf hwdate = "" Then
            Return SerialNumberError.HwDateNone
        End If
        'controlla pn
        Try
            ' Non-numeric text makes CLng throw and ends in TryError. The text is stored as typed,
            ' so leading zeros remain in EcuPN.
            Dim t As Long = CLng(pn)
            If t > 16777215 Then
                Return SerialNumberError.PartNumberTooBig
            ElseIf t < 0 Then
                Return SerialNumberError.PartNumberLessThanZero
            ElseIf t = 0 Then
                Return SerialNumberError.PartNumberEqualToZero
            End If
            ' Each field is stored as soon as it passes its checks, so a later failed check leaves
            ' the earlier fields already replaced. Ready is not changed here.
            _partnumber = pn
            'controlla sn
            Dim t1 As Long = CLng(sn)
            If t1 > 16777215 Then
                Return SerialNumberError.SerialNumberTooBig
            ElseIf t1 < 0 Then
                Return SerialNumberError.SerialNumberLessThanZero
            ElseIf t1 = 0 Then
                Return SerialNumberError.SerialNumberEqualToZero
            End If
            _serialnumber = sn
            'controlla hwrev
            If hwrev.Length > 3 Then
                Return SerialNumberError.HwRevTooLong
            ElseIf hwrev.Length < 3 Then
                Return SerialNumberError.HwRevTooShort
            ElseIf hwrev.Chars(1) <> "." Then
                Return SerialNumberError.HwRevWithoutDot
            End If
            Dim a As Integer = CInt(hwrev.Chars(0).ToString)
            Dim b As Integer = CInt(hwrev.Chars(2).ToString)
            If a < 0 Or a > 9 Then
                Return SerialNumberError.HwRev1stNumberError
            End If
            If b < 0 Or b > 9 Then
                Return SerialNumberError.HwRev2ndNumberError
            End If
            _hwrev = hwrev
            'controlla hwdate
            If hwdate.Length > 10 Then
                Return SerialNumberError.HwDateTooLong
            ElseIf hwdate.Length < 10 Then
                Return SerialNumberError.HwDateTooShort
            End If
            ' Only the digit positions are read; the characters at index 2 and 5 are not checked.
            Dim day As Integer = CInt(hwdate.Substring(0, 2))
            Dim month As Integer = CInt(hwdate.Substring(3, 2))
            Dim year As Integer = CInt(hwdate.Substring(6, 4))
            If day < 1 Or day > 31 Then
                Return SerialNumberError.HwDateDayError
            End If
            If month < 1 Or month > 12 Then
                Return SerialNumberError.HwDateMonthError
            End If
            If year < 2000 Or year > 2099 Then
                Return SerialNumberError.HwDateYearError
            End If
            'get date and check if date is valid
            Try
                ' The day and month range checks let through impossible dates such as 31/04. The
                ' Date constructor throws for those, and they map to HwDateNotValid instead of
                ' TryError.
                _hwdate = New Date(year, month, day)
            Catch ex As Exception
                Return SerialNumberError.HwDateNotValid
            End Try
            Return SerialNumberError.NoError
        Catch ex As Exception
            Return SerialNumberError.TryError
        End Try
    End Function

    ''' <summary>
    ''' Converts the serial number in the 9 bytes format, used for ecu
    ''' </summary>
    ''' <returns>Array of bytes</returns>
    Public Function ToEcuByte() As Byte()
        Dim b(8) As Byte
        'part number
        Dim t As Long = CLng(_partnumber)
        ' Splits the value into three bytes, high byte first. Example: 123456 gives 1, 226, 64.
        ' CByte throws for values above 16777215.
        b(0) = CByte(t \ 65536)
        b(1) = CByte((t - b(0) * 65536) \ 256)
        b(2) = CByte(t - b(0) * 65536 - b(1) * 256)
        'serial number
        Dim t1 As Long = CLng(_serialnumber)
        b(3) = CByte(t1 \ 65536)
        b(4) = CByte((t1 - b(3) * 65536) \ 256)
        b(5) = CByte(t1 - b(3) * 65536 - b(4) * 256)
        'software e hardware rev
        Dim HwRev As Byte = CByte(_hwrev.Split("."c)(0)), PartNumber As Byte = CByte(_hwrev.Split("."c)(1))
        ' Each part is masked to one nibble, so the result is at most 0xFF and CByte cannot overflow.
        Dim revByte As UInt16 = HwRev And &HF
        revByte <<= 4
        revByte += PartNumber And &HF
        b(6) = CByte(revByte)
        'hardware date
        Dim giorno As String = _hwdate.DayOfYear
        Dim anno As String = (_hwdate.Year - 2000).ToString("00")
        ' Same decimal packing that ComputeDate reads: day 45 of 2012 gives "45" + "12" = 4512.
        ' The largest value, day 366 of 2099, is 36699 and fits in two bytes.
        Dim total As Integer = Val(giorno + anno)
        b(7) = CByte(total \ 256)
        b(8) = CByte(total And &HFF)
        Return b
    End Function
End Class
