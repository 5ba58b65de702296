''' <summary>
''' Holds the details of a failed multi-variable read as public fields. ToString joins them into a
''' CRLF-separated report and appends Message after a dash only when it is not empty.
''' </summary>
Public Class EventParam_Read_MultiSysVar_Error

    Public BytesReceived As Integer = 0
    Public ErrorCode As Integer = 0
    Public IsTimeout As Boolean = False
    Public Message As String = ""
    Public ErrorCounter As Integer = 0

    Public Overrides Function ToString() As String
        Dim ris As String = ""
        ris = ris & "Bytes Received : " & BytesReceived & vbCrLf
        ris = ris & "Error Code : " & ErrorCode & vbCrLf

        ris = ris & "Error Counter : " & ErrorCounter & vbCrLf
        ris = ris & "Is Timeout : " & IsTimeout


        If (Me.Message <> "") Then
            ris = ris & " - " & Me.Message
        End If
        Return ris
    End Function


End Class
