' Loads an initial bps value and a use-id-message flag from a text file of "key: value" lines.
' Process writes a default file if none exists, reads its lines and parses them in
' process_content, returning False on any I/O or parse failure.
Imports System.IO

Public Class OptionsFile
    Private m_file_name As String
    Private m_initial_bps_value As Integer
    Private m_use_id_message As Boolean

    Private Const value_initial_bps As String = "initial bps value:"
    Public ReadOnly Property InitialBpsValue As Integer
        Get
            Return m_initial_bps_value
        End Get
    End Property
    Private Const cfg_use_id_message As String = "use id message:"
    Public ReadOnly Property UseIdMessage As Boolean
        Get
            Return m_use_id_message
        End Get
    End Property

    ''' <summary>
    ''' The defaults written here match those set in New.
    ''' </summary>
    Private Sub create_cfg_file()
        Dim res As String = ""

        res &= cfg_use_id_message & " yes" & vbCrLf
        res &= value_initial_bps & " 9600" & vbCrLf

        IO.File.WriteAllText(m_file_name, res)
    End Sub
    Private Function process_content(ByVal lines() As String) As Boolean
        ' Reset before parsing, so a key missing from the file yields 0 or False rather than the
        ' constructor defaults; for a repeated key, the last line wins.
        m_initial_bps_value = 0
        m_use_id_message = False

        For Each line In lines
            ' Lowercasing makes keys case-insensitive, so "Initial BPS value: 19200" gives 19200.
            line = line.Trim.ToLower
            If line.StartsWith(value_initial_bps) Then
                line = line.Substring(value_initial_bps.Length).Trim
                Try
                    ' Negative or non-numeric text, or a value above Integer.MaxValue, throws here
                    ' and fails the whole read.
                    m_initial_bps_value = Convert.ToUInt32(line)
                Catch _ex As Exception
                    Return False
                End Try
            ElseIf line.StartsWith(cfg_use_id_message) Then
                line = line.Substring(cfg_use_id_message.Length).Trim
                ' Only the exact word "yes" enables it.
                If line = "yes" Then
                    m_use_id_message = True
                Else
                    m_use_id_message = False
                End If
            Else
                Continue For
            End If
        Next

        Return True
    End Function
    Public Sub New()
        m_file_name = ""
        m_initial_bps_value = 9600
        m_use_id_message = True
    End Sub
    Public Function Process(ByVal file_name As String) As Boolean
        m_file_name = file_name

        If File.Exists(m_file_name) = False Then
            Try
                create_cfg_file()
            Catch _ex As Exception
                Return False
            End Try
        End If

        Dim lines() As String
        Try
            lines = File.ReadAllLines(m_file_name)
        Catch _ex As Exception
            Return False
        End Try

        Return process_content(lines)
    End Function
End Class
