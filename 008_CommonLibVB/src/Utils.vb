Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace CommonLibVB

    ''' <summary>
    ''' Helpers shared by the VB parts: culture-independent numbers, control search, folders and
    ''' padding. A Module, so that files importing CommonLibVB call the members without a prefix.
    ''' </summary>
    Public Module Utils

        ''' <summary>
        ''' Parses a cell value or a text with "." or "," as decimal separator. Empty or invalid
        ''' input gives 0, never an exception.
        ''' </summary>
        Public Function String2Double(ByVal value As Object) As Double
            If value Is Nothing OrElse IsDBNull(value) Then Return 0
            If Not TypeOf value Is String AndAlso IsNumeric(value) Then Return Convert.ToDouble(value)
            Dim d As Double
            If Double.TryParse(CStr(value).Trim().Replace(","c, "."c), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
            Return 0
        End Function

        ''' <summary>
        ''' Invariant text of a number: decimals = -1 gives the shortest round-trip text, otherwise
        ''' that many fixed decimals.
        ''' </summary>
        Public Function Double2String(ByVal value As Double, ByVal decimals As Integer) As String
            If decimals < 0 Then Return value.ToString("R", CultureInfo.InvariantCulture)
            Return value.ToString("F" & decimals, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' 0 when a and b differ by no more than 1E-9 relative to the larger of them (or 1E-9
        ''' absolute near zero), else -1 or 1.
        ''' </summary>
        Public Function DoubleCompare(ByVal a As Double, ByVal b As Double) As Integer
            If Math.Abs(a - b) <= 0.000000001 * Math.Max(1.0, Math.Max(Math.Abs(a), Math.Abs(b))) Then Return 0
            Return Math.Sign(a - b)
        End Function

        ''' <summary>
        ''' Number of decimal places of a format such as ":0.00" (2); a format without a decimal
        ''' point, or "", gives 0.
        ''' </summary>
        Public Function Format2DecPlaces(ByVal format As String) As Integer
            If format Is Nothing Then Return 0
            Dim m As Match = Regex.Match(format, "\.([0#]+)")
            If m.Success Then Return m.Groups(1).Length
            Return 0
        End Function

        ''' <summary>
        ''' Searches all descendants of parent for a control with that name. found is set only
        ''' when one is found.
        ''' </summary>
        Public Function FindControlByName(ByVal parent As Control, ByVal name As String, ByRef found As Control) As Boolean
            Return FindControl(parent, name, True, found)
        End Function

        ''' <summary>
        ''' Same as FindControlByName, on the direct children of parent only.
        ''' </summary>
        Public Function FindControlByName1level(ByVal parent As Control, ByVal name As String, ByRef found As Control) As Boolean
            Return FindControl(parent, name, False, found)
        End Function

        Private Function FindControl(ByVal parent As Control, ByVal name As String, ByVal all_levels As Boolean, ByRef found As Control) As Boolean
            If parent Is Nothing OrElse String.IsNullOrEmpty(name) Then Return False
            Dim res As Control() = parent.Controls.Find(name, all_levels)
            If res.Length = 0 Then Return False
            found = res(0)
            Return True
        End Function

        ''' <summary>
        ''' True when a control with that name stands anywhere below parent.
        ''' </summary>
        Public Function ControlExists(ByVal parent As Control, ByVal name As String) As Boolean
            Dim found As Control = Nothing
            Return FindControlByName(parent, name, found)
        End Function

        ''' <summary>
        ''' Creates the folder when missing. True when it exists afterwards; never throws.
        ''' </summary>
        Public Function CreateAndCheckDirectory(ByVal path As String) As Boolean
            Try
                If Not IO.Directory.Exists(path) Then IO.Directory.CreateDirectory(path)
                Return IO.Directory.Exists(path)
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Moves the form so that it lies inside the working area of its screen (its top-left
        ''' corner wins when the form is larger than the area).
        ''' </summary>
        Public Sub CorrectFormLocationToEnsureFullVisibility(ByVal f As Form)
            Dim wa As Rectangle = Screen.FromRectangle(f.Bounds).WorkingArea
            Dim x As Integer = Math.Max(wa.Left, Math.Min(f.Left, wa.Right - f.Width))
            Dim y As Integer = Math.Max(wa.Top, Math.Min(f.Top, wa.Bottom - f.Height))
            f.Location = New Point(x, y)
        End Sub

        ''' <summary>
        ''' Distance between two points in pixels, rounded.
        ''' </summary>
        Public Function Distanza(ByVal p1 As Point, ByVal p2 As Point) As Integer
            Return CInt(Math.Round(Math.Sqrt(CDbl(p1.X - p2.X) ^ 2 + CDbl(p1.Y - p2.Y) ^ 2)))
        End Function

        Public Function GetFlagStatus(ByVal value As Byte, ByVal mask As Byte) As Boolean
            Return (value And mask) <> 0
        End Function

        ''' <summary>
        ''' Splits a list stored as XML text into its items. Items are separated by line breaks,
        ''' ";", "," or "|"; empty and blank items are dropped.
        ''' </summary>
        Public Function XmlSplit(ByVal text As String) As String()
            If text Is Nothing Then Return New String() {}
            Return text.Split(New Char() {ControlChars.Cr, ControlChars.Lf, ";"c, ","c, "|"c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries) _
                       .Where(Function(s) s.Trim() <> "").ToArray()
        End Function

        ''' <summary>
        ''' Left-pads text with fill up to width characters (String.PadLeft).
        ''' </summary>
        Public Function AddStartingChar(ByVal text As String, ByVal fill As Char, ByVal width As Integer) As String
            Return text.PadLeft(width, fill)
        End Function

        ''' <summary>
        ''' Right-pads text with fill up to width characters (String.PadRight).
        ''' </summary>
        Public Function AddTrailingChar(ByVal text As String, ByVal fill As Char, ByVal width As Integer) As String
            Return text.PadRight(width, fill)
        End Function

        ''' <summary>
        ''' Names compared as the archives store them: text of a cell (DBNull is ""), without
        ''' surrounding blanks or NULs, ignoring case.
        ''' </summary>
        Friend Function SameName(ByVal a As Object, ByVal b As String) As Boolean
            Dim blanks As Char() = {" "c, ChrW(0), ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}
            Return String.Equals(Convert.ToString(a).Trim(blanks), If(b, "").Trim(blanks), StringComparison.OrdinalIgnoreCase)
        End Function

    End Module

End Namespace

Namespace CommonLibVB.LC02

    ''' <summary>
    ''' The firmware name is the 11-character identifier the ECU reports with Get_Version: two
    ''' letters, six digits, three letters or digits (e.g. QM123456G23). In an image it stands
    ''' as plain ASCII with no letter or digit right before or after it.
    ''' </summary>
    Public NotInheritable Class Utils
        Private Shared ReadOnly NameInImage As New Regex("(?<![A-Za-z0-9])[A-Za-z]{2}[0-9]{6}[A-Za-z0-9]{3}(?![A-Za-z0-9])")
        Private Shared ReadOnly Latin1 As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)

        ''' <summary>
        ''' The first firmware name found in the image, or "".
        ''' </summary>
        Public Shared Function SearchFirmwareName(ByVal image As Byte()) As String
            If image Is Nothing Then Return ""
            Dim m As Match = NameInImage.Match(Latin1.GetString(image))
            Return If(m.Success, m.Value, "")
        End Function

        ''' <summary>
        ''' The first firmware name found in the blocks of an S19 image, in block order, or "".
        ''' </summary>
        Public Shared Function SearchFirmwareName(ByVal s19 As CommonLib.FileFormatMotorolaS19Blocks) As String
            For Each blk In s19.Blocks
                Dim name As String = SearchFirmwareName(blk.Data.ToArray())
                If name <> "" Then Return name
            Next
            Return ""
        End Function

        ''' <summary>
        ''' True when name is exactly a firmware name in upper case.
        ''' </summary>
        Friend Shared Function IsFirmwareName(ByVal name As String) As Boolean
            Return name IsNot Nothing AndAlso Regex.IsMatch(name, "^[A-Z]{2}[0-9]{6}[A-Z0-9]{3}$")
        End Function
    End Class

End Namespace
