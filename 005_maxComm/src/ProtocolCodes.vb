''' <summary>
''' Holds the byte constants Code01 to Code83 and a two-integer pair structure, with no methods.
''' Several constants share a value, so code matching a byte against them compares by value only: a
''' byte of 1 equals Code11, Code42, Code57 and Code60 alike. The module is Friend, so these names
''' are visible only inside this assembly, where a VB module's members can be used without
''' qualification.
''' </summary>
Friend Module ProtocolCodes
    Public Const Code01 As Byte = 0
    Public Const Code02 As Byte = 3
    Public Const Code03 As Byte = 4
    Public Const Code04 As Byte = 5
    Public Const Code05 As Byte = 6
    Public Const Code06 As Byte = 7
    Public Const Code07 As Byte = 8
    Public Const Code08 As Byte = 11
    Public Const Code09 As Byte = 12
    Public Const Code10 As Byte = 13
    ''' <summary>
    ''' The values restart here, so Code11 = 1 repeats a value rather than continuing from Code10 =
    ''' 13.
    ''' </summary>
    Public Const Code11 As Byte = 1
    Public Const Code12 As Byte = 65
    Public Const Code13 As Byte = 66
    Public Const Code14 As Byte = 68
    Public Const Code15 As Byte = 10
    Public Const Code16 As Byte = 16
    Public Const Code17 As Byte = 17
    Public Const Code18 As Byte = 21
    Public Const Code19 As Byte = 22
    Public Const Code20 As Byte = 15
    Public Const Code21 As Byte = 2
    Public Const Code22 As Byte = 19
    Public Const Code23 As Byte = 26
    Public Const Code24 As Byte = 27
    Public Const Code25 As Byte = 14
    Public Const Code26 As Byte = 18
    Public Const Code27 As Byte = 9
    Public Const Code28 As Byte = 34
    Public Const Code29 As Byte = 30
    Public Const Code30 As Byte = 31
    Public Const Code31 As Byte = 29
    Public Const Code32 As Byte = 32
    Public Const Code33 As Byte = 67
    Public Const Code34 As Byte = 20
    Public Const Code35 As Byte = 23
    Public Const Code36 As Byte = 24
    Public Const Code37 As Byte = 28
    ''' <summary>
    ''' From Code37 onward, Code38 to Code41 repeat the values 29 to 32 of Code31, Code29, Code30
    ''' and Code32, so these pairs are equal when compared.
    ''' </summary>
    Public Const Code38 As Byte = 29
    Public Const Code39 As Byte = 30
    Public Const Code40 As Byte = 31
    Public Const Code41 As Byte = 32
    Public Const Code42 As Byte = 1
    Public Const Code43 As Byte = 18
    Public Const Code44 As Byte = 24
    Public Const Code45 As Byte = 33
    Public Const Code46 As Byte = 34
    Public Const Code47 As Byte = 64
    Public Const Code48 As Byte = 66
    Public Const Code49 As Byte = 67
    Public Const Code50 As Byte = 71
    Public Const Code51 As Byte = 72
    Public Const Code52 As Byte = 80
    Public Const Code53 As Byte = 81
    Public Const Code54 As Byte = 33
    Public Const Code55 As Byte = 35
    Public Const Code56 As Byte = 36
    Public Const Code57 As Byte = 1
    ''' <summary>
    ''' Code58 to Code70 run 0 to 11 again, duplicating earlier constants; Code58 and Code59 are
    ''' both 0.
    ''' </summary>
    Public Const Code58 As Byte = 0
    Public Const Code59 As Byte = 0
    Public Const Code60 As Byte = 1
    Public Const Code61 As Byte = 2
    Public Const Code62 As Byte = 3
    Public Const Code63 As Byte = 4
    Public Const Code64 As Byte = 5
    Public Const Code65 As Byte = 6
    Public Const Code66 As Byte = 7
    Public Const Code67 As Byte = 8
    Public Const Code68 As Byte = 9
    Public Const Code69 As Byte = 10
    Public Const Code70 As Byte = 11
    Public Const Code71 As Byte = 16
    Public Const Code72 As Byte = 12
    ''' <summary>
    ''' Code73 = 16 equals Code71 and Code16.
    ''' </summary>
    Public Const Code73 As Byte = 16
    Public Const Code74 As Byte = 17
    Public Const Code75 As Byte = 18
    Public Const Code76 As Byte = 26
    Public Const Code77 As Byte = 27
    Public Const Code78 As Byte = 28
    ''' <summary>
    ''' The last run is 160 to 165 with 164 skipped, still within the Byte range.
    ''' </summary>
    Public Const Code79 As Byte = 160
    Public Const Code80 As Byte = 161
    Public Const Code81 As Byte = 162
    Public Const Code82 As Byte = 163
    Public Const Code83 As Byte = 165
End Module

''' <summary>
''' A value type, so assignment copies both fields, and each field starts at 0.
''' </summary>
Friend Structure IntPair
    Public First As Integer
    Public Second As Integer
End Structure
