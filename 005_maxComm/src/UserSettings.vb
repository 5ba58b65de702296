Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' Per-user persistent settings. Each instance keeps its values as elements of a small XML file
''' named by the constructor, in the user's application data folder. The time-licence slots are
''' stored encrypted with CryptEngine.
''' </summary>
Public Class UserSettings

    ''' <summary>
    ''' A file name that can be passed to the constructor.
    ''' </summary>
    Public Const DEFAULT_APP_SETTINGS_FILENAME As String = "settings.xml"

    Public Enum GridChangeMode
        Add
        AddPerc
        SetValue
        Paste
    End Enum

    ''' <summary>
    ''' This is the full path of the XML file. Every Load and Save opens the whole file again, so no
    ''' values are held in memory between calls.
    ''' </summary>
    Private ReadOnly m_file As String

    ''' <summary>
    ''' CreateDirectory does nothing when the folder already exists, so every instance can call it.
    ''' The file itself appears only at the first Save.
    ''' </summary>
    Public Sub New(name As String)
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "max_Comm")
        Directory.CreateDirectory(folder)
        m_file = Path.Combine(folder, name)
    End Sub

    ''' <summary>
    ''' A missing file and a missing element both give "", so callers can't tell an empty value from
    ''' one that was never set.
    ''' </summary>
    Private Function Load(key As String) As String
        If Not File.Exists(m_file) Then Return ""
        Dim e As XElement = XDocument.Load(m_file).Root.Element(key)
        Return If(e Is Nothing, "", e.Value)
    End Function

    ''' <summary>
    ''' Each call loads the whole document, sets one element and writes everything back.
    ''' SetElementValue adds the element when it is absent. The key must be a valid XML element
    ''' name.
    ''' </summary>
    Private Sub Save(key As String, value As String)
        Dim doc As XDocument = If(File.Exists(m_file), XDocument.Load(m_file), New XDocument(New XElement("settings")))
        doc.Root.SetElementValue(key, value)
        ' Line breaks are written as character references, so that a value keeps its CR LF on load.
        Using w = Xml.XmlWriter.Create(m_file, New Xml.XmlWriterSettings With {.NewLineHandling = Xml.NewLineHandling.Entitize})
            doc.Save(w)
        End Using
    End Sub

    Public Function Load_LastValidCom() As String
        Return Load("LastValidCom")
    End Function

    Public Sub Save_LastValidCom(port As String)
        Save("LastValidCom", port)
    End Sub

    Public Function Load_Language() As String
        Return Load("Language")
    End Function

    Public Sub Save_Language(tag As String)
        Save("Language", tag)
    End Sub

    ''' <summary>
    ''' A missing or unknown name leaves Add. TryParse also accepts numbers, so a stored "2" gives
    ''' SetValue.
    ''' </summary>
    Public Function Load_GridChangeMode() As GridChangeMode
        Dim m As GridChangeMode = GridChangeMode.Add
        [Enum].TryParse(Load("GridChangeMode"), m)
        Return m
    End Function

    Public Sub Save_GridChangeMode(m As GridChangeMode)
        Save("GridChangeMode", m.ToString())
    End Sub

    ''' <summary>
    ''' Returns "" when the slot is missing or does not decrypt.
    ''' </summary>
    Public Function Load_Crypted_TimeLicInfo(key As String) As String
        Try
            Dim s As String = Load(key)
            ' An empty slot returns here without decoding. Bad Base64 or a failed decryption is
            ' caught below and also gives "".
            If s = "" Then Return ""
            Return CommonLibVB.CryptEngine.Decrypt_Decompress_ByteArray_To_Text(Convert.FromBase64String(s))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Sub Save_Crypted_TimeLicInfo(key As String, value As String)
        Save(key, Convert.ToBase64String(CommonLibVB.CryptEngine.Compress_Encrypt_Text_To_ByteArray(value)))
    End Sub

    Public Sub Load_FormLocation(f As Form)
        ' The place is stored as "X;Y", so "100;-20" gives the point (100, -20). An unset key
        ' splits into one empty entry, which falls to the ElseIf.
        Dim p() As String = Load("Location_" & f.Name).Split(";"c)
        If p.Length = 2 Then
            f.Location = New Point(CInt(p(0)), CInt(p(1)))
        ElseIf Not Screen.PrimaryScreen.WorkingArea.IntersectsWith(f.Bounds) Then
            ' With no place saved, a window that stands off the screen (Form_Calibra_Base moves
            ' itself away while it is built) comes to the top left of the screen.
            f.Location = Screen.PrimaryScreen.WorkingArea.Location
        End If
    End Sub

    Public Sub Save_FormLocation(f As Form)
        Save("Location_" & f.Name, f.Location.X & ";" & f.Location.Y)
    End Sub

    Public Sub Load_FormArea(f As Form)
        ' The location is restored first, then the size, which is stored as "W;H". Keys use
        ' f.Name, so forms sharing a Name share their entries.
        Load_FormLocation(f)
        Dim p() As String = Load("Size_" & f.Name).Split(";"c)
        If p.Length = 2 Then f.Size = New Size(CInt(p(0)), CInt(p(1)))
    End Sub

    Public Sub Save_FormArea(f As Form)
        Save_FormLocation(f)
        Save("Size_" & f.Name, f.Size.Width & ";" & f.Size.Height)
    End Sub

    Public Function Load_LastConfigName(is_lr_iso As Boolean) As String
        ' The flag adds "_LR_ISO" to the key, so the two kinds keep their last names apart.
        Return Load("LastConfigName" & If(is_lr_iso, "_LR_ISO", ""))
    End Function

    Public Sub Save_LastConfigName(is_lr_iso As Boolean, name As String)
        Save("LastConfigName" & If(is_lr_iso, "_LR_ISO", ""), name)
    End Sub

    Public Sub Reset_LastConfigName(is_lr_iso As Boolean)
        ' Reset writes "" rather than removing the element, which Load reads the same as an unset
        ' key.
        Save_LastConfigName(is_lr_iso, "")
    End Sub

    Public Function Load_LastConfigReport(is_lr_iso As Boolean) As String
        Return Load("LastConfigReport" & If(is_lr_iso, "_LR_ISO", ""))
    End Function

    Public Sub Save_LastConfigReport(is_lr_iso As Boolean, report As String)
        Save("LastConfigReport" & If(is_lr_iso, "_LR_ISO", ""), report)
    End Sub

    Public Sub Reset_LastConfigReport(is_lr_iso As Boolean)
        Save_LastConfigReport(is_lr_iso, "")
    End Sub

    Public Function Load_LastPlotVars() As List(Of String)
        ' Empty entries are dropped, so an unset key gives an empty list. Names are joined with
        ' ";" on save, so a name holding ";" comes back split.
        Return Load("LastPlotVars").Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries).ToList()
    End Function

    Public Sub Save_LastPlotVars(vars As List(Of String))
        Save("LastPlotVars", String.Join(";", vars))
    End Sub

End Class
