' The project's packed format, used for licence files and blobs, Language.xlc, encrypted .max
' configurations, converter tables, .ecu and ucf2 archives and the messages to the vendor:
'   1. the plain bytes (texts as UTF-8, no BOM) are compressed with raw DEFLATE (RFC 1951);
'   2. that is encrypted with AES-256-CBC, PKCS7 padding, key = SHA-256 of AES_KEY_TEXT, and a
'      random 16-byte IV written in front of the ciphertext;
'   3. IV and ciphertext go through CommonLib.BinaryEncrypter with XOR_KEY_1 / XOR_KEY_2: an 8-byte
'      header (body length, CRC-32 of the body, both little-endian) followed by the body, all of it
'      XOR-ed with the two keys.
' Unpacking reverses the steps; a wrong length or CRC-32, or an AES or DEFLATE error, marks the
' input as corrupt.
Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography

Namespace CommonLibVB

    Public Module CryptEngine
        Private Const AES_KEY_TEXT As String = "CommonLibVB.CryptEngine/packed-format-1"
        Private Const XOR_KEY_1 As String = "Kc7QpX2vLm9TzR4wYb8NfH3sGd6JtE1u"
        Private Const XOR_KEY_2 As String = "vP5aW0yZc3Mx8KqB2nL7rT4jF9hD6gS1"

        ''' <summary>
        ''' Packs plain bytes in the format above.
        ''' </summary>
        Friend Function Pack(ByVal plain As Byte()) As Byte()
            Dim zipped As Byte()
            Using ms As New MemoryStream()
                Using z As New DeflateStream(ms, CompressionMode.Compress, True)
                    z.Write(plain, 0, plain.Length)
                End Using
                zipped = ms.ToArray()
            End Using
            Dim body As Byte()
            Using alg As Aes = NewAes()
                alg.GenerateIV()
                Using enc As ICryptoTransform = alg.CreateEncryptor()
                    body = alg.IV.Concat(enc.TransformFinalBlock(zipped, 0, zipped.Length)).ToArray()
                End Using
            End Using
            Dim frame As New CommonLib.BinaryEncrypter(XOR_KEY_1, XOR_KEY_2)
            frame.ProcessBytes(body)
            Return frame.Data
        End Function

        ''' <summary>
        ''' The plain bytes of a packed input, or Nothing when the input is not a valid packet.
        ''' </summary>
        Friend Function Unpack(ByVal packed As Byte()) As Byte()
            ' Header plus IV plus one AES block at least.
            If packed Is Nothing OrElse packed.Length < 8 + 32 Then Return Nothing
            Try
                Dim frame As New CommonLib.BinaryDecrypter(XOR_KEY_1, XOR_KEY_2)
                frame.ProcessBytes(packed)
                Dim body As Byte() = frame.Data
                If body.Length < 32 OrElse body.Length Mod 16 <> 0 Then Return Nothing
                Dim zipped As Byte()
                Using alg As Aes = NewAes()
                    alg.IV = body.Take(16).ToArray()
                    Using dec As ICryptoTransform = alg.CreateDecryptor()
                        zipped = dec.TransformFinalBlock(body, 16, body.Length - 16)
                    End Using
                End Using
                Using z As New DeflateStream(New MemoryStream(zipped), CompressionMode.Decompress), ms As New MemoryStream()
                    z.CopyTo(ms)
                    Return ms.ToArray()
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Private Function NewAes() As Aes
            Dim alg As Aes = Aes.Create()
            alg.Mode = CipherMode.CBC
            alg.Padding = PaddingMode.PKCS7
            Using alg256 As SHA256 = SHA256.Create()
                alg.Key = alg256.ComputeHash(System.Text.Encoding.ASCII.GetBytes(AES_KEY_TEXT))
            End Using
            Return alg
        End Function

        Public Function Compress_Encrypt_ByteArray_To_ByteArray(ByVal data As Byte()) As Byte()
            Return Pack(data)
        End Function

        Public Function Compress_Encrypt_Text_To_ByteArray(ByVal text As String) As Byte()
            Return Pack(System.Text.Encoding.UTF8.GetBytes(text))
        End Function

        ''' <summary>
        ''' The text of a packed byte array, or "" when the input is corrupt.
        ''' </summary>
        Public Function Decrypt_Decompress_ByteArray_To_Text(ByVal data As Byte()) As String
            Dim plain As Byte() = Unpack(data)
            Return If(plain Is Nothing, "", System.Text.Encoding.UTF8.GetString(plain))
        End Function

        ''' <summary>
        ''' Writes text packed to path. False when the file cannot be written.
        ''' </summary>
        Public Function Compress_Encrypt_Text_To_File(ByVal text As String, ByVal path As String) As Boolean
            Try
                File.WriteAllBytes(path, Compress_Encrypt_Text_To_ByteArray(text))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The text of a packed file, or "" when the file is missing or corrupt.
        ''' </summary>
        Public Function Decrypt_Decompress_File_To_Text(ByVal path As String) As String
            If Not File.Exists(path) Then Return ""
            Return Decrypt_Decompress_ByteArray_To_Text(File.ReadAllBytes(path))
        End Function

        ''' <summary>
        ''' Packs the file src into dst. Failures throw.
        ''' </summary>
        Public Sub Compress_Encrypt_File_To_File(ByVal src As String, ByVal dst As String)
            File.WriteAllBytes(dst, Pack(File.ReadAllBytes(src)))
        End Sub

        ''' <summary>
        ''' Unpacks the file src into dst. When src is missing or corrupt nothing is written and
        ''' the result is False.
        ''' </summary>
        Public Function Decrypt_Decompress_File_To_File(ByVal src As String, ByVal dst As String) As Boolean
            If Not File.Exists(src) Then Return False
            Dim plain As Byte() = Unpack(File.ReadAllBytes(src))
            If plain Is Nothing Then Return False
            File.WriteAllBytes(dst, plain)
            Return True
        End Function

        ''' <summary>
        ''' The software (user) code of this PC: 16 upper-case hex digits, the start of the MD5 of
        ''' the machine id, the program selector and, for LR/ISO programs, "|ISO". The machine id
        ''' is /etc/machine-id (or /var/lib/dbus/machine-id), else the Windows MachineGuid, else
        ''' the machine name. SoftwareCode("", False) is the bare machine code. "" when no id can
        ''' be read.
        ''' </summary>
        Public Function SoftwareCode(ByVal programSelector As String, ByVal isLrIso As Boolean) As String
            Try
                Dim id As String = MachineId()
                If id = "" Then Return ""
                Return MD5Helper.GenerateHashCodeHEX(id & "|" & programSelector & If(isLrIso, "|ISO", "")).Substring(0, 16)
            Catch ex As Exception
                Return ""
            End Try
        End Function

        Private Function MachineId() As String
            For Each f As String In {"/etc/machine-id", "/var/lib/dbus/machine-id"}
                If File.Exists(f) Then
                    Dim id As String = File.ReadAllText(f).Trim()
                    If id <> "" Then Return id
                End If
            Next
            Dim guid As Object = Nothing
            Try
                guid = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Cryptography", "MachineGuid", Nothing)
            Catch ex As Exception
            End Try
            If guid IsNot Nothing AndAlso CStr(guid) <> "" Then Return CStr(guid)
            Return Environment.MachineName
        End Function

    End Module

End Namespace

Namespace Crypto

    ''' <summary>
    ''' Decrypts a file packed with CommonLibVB.CryptEngine, or takes a plain XML file as it is,
    ''' into path &amp; ".cal".
    ''' </summary>
    Public Class Crypto
        Private ReadOnly m_temp_folder As String

        ''' <summary>
        ''' temp_folder holds the working copy until it replaces the output file.
        ''' </summary>
        Public Sub New(ByVal temp_folder As String)
            m_temp_folder = temp_folder
        End Sub

        ''' <summary>
        ''' 0 when path &amp; ".cal" was written; -1 when path is missing or neither packed nor
        ''' XML; 1 when the output could not be written.
        ''' </summary>
        Public Function Decrypt(ByVal path As String) As Integer
            If Not IO.File.Exists(path) Then Return -1
            Dim b As Byte() = IO.File.ReadAllBytes(path)
            Dim plain As Byte() = CommonLibVB.CryptEngine.Unpack(b)
            If plain Is Nothing Then
                If Not System.Text.Encoding.UTF8.GetString(b).TrimStart(ChrW(&HFEFF), " "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf).StartsWith("<") Then Return -1
                plain = b
            End If
            Try
                Dim tmp As String = IO.Path.Combine(m_temp_folder, IO.Path.GetRandomFileName())
                IO.File.WriteAllBytes(tmp, plain)
                If IO.File.Exists(path & ".cal") Then IO.File.Delete(path & ".cal")
                IO.File.Move(tmp, path & ".cal")
                Return 0
            Catch ex As Exception
                Return 1
            End Try
        End Function
    End Class

End Namespace
