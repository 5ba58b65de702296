' Holds the lifetime counters and the logbook records read from an ECU and shows each logbook as
' elapsed time in one column of a DataGridView. EcuInfo wraps a LifeTime list and a LogBooks list,
' and gives the same LifeTime instance to LogBooks. The grid is redrawn only by UpdateLifeTime,
' because each logbook's text is measured against the current lifetime counters. AddLogBook only
' stores a record, so calling UpdateLifeTime after adding logbooks makes them appear.
Imports System.ComponentModel
Imports CommonLib
Imports max_Comm.Common

Public Class EcuInfo
    Private m_lifetimes As LifeTime
    Private m_logbooks As LogBooks

    Public Sub New(ByRef grid As DataGridView, grid_column_index As Integer)
        m_lifetimes = New LifeTime()
        m_logbooks = New LogBooks(grid, grid_column_index, m_lifetimes)
    End Sub

    Public Sub Clear()
        m_lifetimes.Clear()
        ' Hides the logbook column as well as emptying the list, so an empty grid column never
        ' stays visible.
        m_logbooks.ResetGrid()
    End Sub

    Public Sub UpdateLifeTime(items As List(Of String))
        m_lifetimes.Update(items)
        m_logbooks.UpdateGrid()
    End Sub

    Public Sub UpdateLogBooksVersion(items As List(Of String))
        ' Only the first item is read; for example "7" is shown as "V07" by
        ' GetLogBooksVersionString.
        m_logbooks.UpdateVersion(CUShort(items(0)))
    End Sub

    Public Function GetLifeTimeValueString(time_type As LifeTime.TimeType) As String
        Return m_lifetimes.ValueString(time_type)
    End Function

    Public Sub AddLogBook(i_riga As Integer, items As List(Of String))
        m_logbooks.Add(i_riga, items)
    End Sub

    Public Function GetLogBooksVersionString() As String
        Return m_logbooks.VersionString
    End Function

    ''' <summary>
    ''' Keeps exactly four raw counter strings, in the order used by the indexes in Value.
    ''' </summary>
    Public Class LifeTime
        Inherits List(Of String)

        Public Enum TimeType
            GasTime = 0
            PetrolTime = 1
            TotalTime = 2
            EcuTime = 3
            GasConsumption = 4
        End Enum

        Public Sub Update(items As List(Of String))
            Clear()
            ' Needs at least four items, or items(i) throws; any extra items are ignored.
            For i As Integer = 0 To 3
                Add(items(i))
            Next
        End Sub

        Public Function Value(time_type As TimeType) As ULong
            ' Returns 0 for every type until Update has stored four entries, for example after
            ' Clear.
            If Count <> 4 Then Return 0
            Select Case time_type
                Case TimeType.GasTime
                    Return CULng(Val(Me(0)))

                Case TimeType.PetrolTime
                    Return CULng(Val(Me(1)))

                Case TimeType.TotalTime
                    ' Sums the gas and petrol counters, so "100" and "50" give 150.
                    Return CULng(Val(Me(0)) + Val(Me(1)))

                Case TimeType.EcuTime
                    Return CULng(Val(Me(3)))

                Case TimeType.GasConsumption
                    Return CULng(Val(Me(2)))
            End Select
            Return 0
        End Function

        Public Function ValueString(time_type As TimeType) As String
            Dim val = Value(time_type)
            Select Case time_type
                ' Time counters are treated as seconds and turned into hours and minutes; the
                ' other two are shown as plain numbers.
                Case TimeType.GasTime, TimeType.PetrolTime, TimeType.TotalTime
                    Return ToHHmm(val)

                Case TimeType.EcuTime
                    Return CStr(val)

                Case TimeType.GasConsumption
                    Return CStr(val)
            End Select
            Return ""
        End Function

        Private Shared Function ToHHmm(seconds As ULong) As String
            Try
                ' Minutes are not zero-padded here: 3725 seconds gives hh=1, mm=2, shown as "1:2".
                Dim hh = CInt(seconds \ 3600)
                Dim mm = CInt((seconds Mod 3600) \ 60)
                Return String.Format("{0}:{1}", hh, mm)
            Catch ex As Exception
            End Try
            Return ""
        End Function

    End Class

    ''' <summary>
    ''' Keeps at most one LogBook per row index; each index is also the grid row that shows the
    ''' record.
    ''' </summary>
    Public Class LogBooks
        Inherits List(Of LogBook)

        Private m_version As UShort
        Private m_grid As DataGridView
        Private m_column_index As Integer
        Private m_life_time As LifeTime
        Public ReadOnly Property VersionString As String
            Get
                Select Case m_version
                    Case 0
                        Return ""
                    Case Else
                        Return "V" & m_version.ToString("00")
                End Select
            End Get
        End Property

        Public Sub New(ByRef grid As DataGridView, grid_column_index As Integer, ByRef life_time As LifeTime)
            m_version = 0
            m_grid = grid
            m_column_index = grid_column_index
            m_life_time = life_time
        End Sub

        Public Overloads Sub Add(i_riga As Integer, b As Byte())
            Dim tmp = Find(i_riga)
            If tmp Is Nothing Then
                ' A repeated index replaces that record's bytes instead of adding a second entry.
                MyBase.Add(New LogBook(i_riga, b))
            Else
                tmp.Bytes = b
            End If
        End Sub

        Public Overloads Sub Add(i_riga As Integer, items As List(Of String))
            Dim b(5) As Byte
            For i = 0 To 5
                ' CByte throws if any of the first six strings is not a number from 0 to 255.
                b(i) = CByte(items(i))
            Next
            Add(i_riga, b)
        End Sub

        Public Sub UpdateVersion(version As UShort)
            m_version = version
        End Sub

        Public Overloads Sub UpdateGrid(i_riga As Integer)
            Dim tmp = Find(i_riga)
            UpdateGrid(tmp)
        End Sub

        Public Overloads Sub UpdateGrid(log As LogBook)
            If log Is Nothing Then Exit Sub
            Dim row = m_grid.Rows(log.Index)
            ' Total time (gas plus petrol) is passed as the first argument and gas time as the
            ' second; LogBook picks one of them from its gas flag.
            Dim s = log.ToString(CLng(m_life_time.Value(LifeTime.TimeType.TotalTime)), CLng(m_life_time.Value(LifeTime.TimeType.GasTime)))
            ' An empty string means the record has nothing to show, and the cell gets a centred
            ' dash.
            If s = "" Then
                row.Cells(m_column_index).Value = "-"
                row.Cells(m_column_index).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Else
                row.Cells(m_column_index).Value = s
                row.Cells(m_column_index).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        End Sub

        Public Overloads Sub UpdateGrid()
            ' An empty list hides the column; otherwise the column is shown again before its rows
            ' are filled.
            If Count <= 0 Then
                m_grid.Columns(m_column_index).Visible = False
            ElseIf m_grid.Columns(m_column_index).Visible = False Then
                m_grid.Columns(m_column_index).Visible = True
            End If

            For i = 0 To Count - 1
                UpdateGrid(Me(i))
            Next
        End Sub

        Public Sub ResetGrid()
            m_grid.Columns(m_column_index).Visible = False
            Clear()
        End Sub

        ''' <summary>
        ''' Linear search by LogBook.Index, not by position in the list.
        ''' </summary>
        Public Overloads Function Find(index As Integer) As LogBook
            For i As Integer = 0 To Count - 1
                If Me(i).Index = index Then Return Me(i)
            Next
            Return Nothing
        End Function

    End Class

    Public Class LogBook
        Public Index As Integer
        Public Bytes() As Byte

        Public Sub New(p_index As Integer, p_bytes() As Byte)
            Index = p_index
            Bytes = p_bytes
        End Sub

        Public Function GetTime() As Long
            ' Time stamp read through MyBuffer.GetVar with offset 2 and type U32, after the status
            ' and retry bytes.
            Return New MyBuffer(Bytes).GetVar(2US, MyBuffer.VarType.U32)
        End Function

        Public Function GetFaultStatus() As Byte
            Return Bytes(0)
        End Function

        Public Function GetRetryAction() As Byte
            Return Bytes(1)
        End Function

        Public Function HasGasTimeStamp() As Boolean
            Select Case CInt(GetFaultStatus() And &H2)
                Case 0
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        Public Function IsFaultFlagSet() As Boolean
            Select Case CInt(GetRetryAction() And &H80)
                Case 0
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        Public Function GetAction() As Byte
            ' Bits 5 and 6 of the retry byte give a value from 0 to 3; for example &HE5 gives 3.
            Return CByte(GetRetryAction() And &H60) >> 5
        End Function

        Public Function GetOccValue() As Byte
            ' Low five bits of the retry byte, so &HE5 gives 5.
            Return GetRetryAction() And &H1F
        End Function

        Public Overloads Function ToString(p_current_ecu_time As Long, p_current_gas_time As Long) As String
            Dim l As Long, ss As String = ""


            ' Records without bit 7 of the retry byte set yield "", which UpdateGrid shows as "-".
            If Not IsFaultFlagSet() Then Return ""
            If HasGasTimeStamp() Then
                ' Elapsed time is the current counter minus the stored stamp, in the same units as
                ' the counters.
                l = p_current_gas_time - GetTime()
            Else
                l = p_current_ecu_time - GetTime()
            End If


            If l < 0 Then
                ' A negative difference is shown only when lic.IsPowerOrMore() is True.
                If Not lic.IsPowerOrMore() Then
                    Return ss
                End If
                Dim hh = CInt(Math.Abs(l \ 3600))
                ' VB integer division and Mod round toward zero, so -3725 gives -1 and -2, and Abs
                ' turns this into "-1:02'".
                Dim mm = CInt(Math.Abs((l Mod 3600) \ 60))
                ss += "-" & hh.ToString("0") & ":" & mm.ToString("00") & "'"
                If HasGasTimeStamp() Then ss += "*"
            ElseIf l < 180000 Or lic.IsPowerOrMore Then
                Dim hh = CInt(l \ 3600)
                Dim mm = CInt((l Mod 3600) \ 60)
                ' Minutes are padded to two digits: 3725 gives "1:02'", and a "*" is added when
                ' the gas counter was used.
                ss += hh.ToString("0") & ":" & mm.ToString("00") & "'"
                If HasGasTimeStamp() Then
                    ss += "*"
                End If
            End If

            Return ss
        End Function
    End Class
End Class
