''' <summary>
''' Parses a text of source-to-destination rules, one per line, into HexWarningItems and answers
''' lookups by name. The constructor parses once; Check calls Search and, on the first match, copies
''' its destination and calibration flag into a new HexWarningUpgradeInfo and sets
''' ShowWarningMessage, leaving the info at its defaults otherwise.
''' </summary>
Public Class HexWarningUpgradeInfoChecker
    Dim hww_items As HexWarningItems
    Sub New(ByVal hex_warning_text As String)
        hww_items = New HexWarningItems(hex_warning_text)
    End Sub

    Public Function Check(ByVal nome As String) As HexWarningUpgradeInfo
        Check = New HexWarningUpgradeInfo
        Dim hww_item_test As HexWarningItem = hww_items.Search(nome)
        If Not hww_item_test Is Nothing Then
            With hww_item_test
                Check.CalibrationOnlineAllowed = .CalibrationOnlineAllowed
                Check.ShowWarningMessage = True
                Check.UpgradeToFirmwareName = .Dst
            End With
        End If
    End Function
End Class

Public Class HexWarningItems
    Public Items As New List(Of HexWarningItem)
    Sub New(ByVal hex_warning_text As String)
        Dim para_list As String() = {Environment.NewLine}
        Dim token_list As String() = {chr(&H20), "->"}
        Dim list As String() = hex_warning_text.Split(para_list, StringSplitOptions.RemoveEmptyEntries)
        Dim cx As Integer = 0
        For Each s As String In list
            ' The first non-empty line is treated as a header and skipped.
            If cx > 0 Then
                s = s.Trim
                Dim id As Integer = s.IndexOf("(")
                If id >= 0 Then
                    ' Cuts one character before the parenthesis, so "A -> B (x)" becomes "A -> B";
                    ' a leading "(" leaves nothing and adds no item.
                    s = s.Substring(0, Math.Max(0, id - 1))
                End If
                Dim subtokens As String() = s.Split(token_list, StringSplitOptions.RemoveEmptyEntries)
                If subtokens.Length >= 2 Then
                    Dim hwi As New HexWarningItem
                    ' Splitting "A -> B" on spaces and "->" gives two tokens and True; any third
                    ' token makes it False.
                    hwi.CalibrationOnlineAllowed = subtokens.Length < 3
                    hwi.Src = subtokens(0)
                    hwi.Dst = subtokens(1)
                    Items.Add(hwi)
                End If
            End If
            cx += 1
        Next
    End Sub


    Public Function Search(ByVal src As String) As HexWarningItem
        For Each hww As HexWarningItem In Items
            If hww.Src = src Then
                Return hww
            End If
        Next
        Return Nothing
    End Function
End Class

Public Class HexWarningItem
    Public Src As String
    Public Dst As String

    Public CalibrationOnlineAllowed As Boolean
End Class
