Imports System.IO.Ports
Imports System.Text.RegularExpressions

Namespace CommonLibVB

    ''' <summary>
    ''' A serial port that hands on what it receives as byte lists: while it is open, a background
    ''' thread polls it (Mono never raises DataReceived) and raises ByteCollectionReceived on that
    ''' thread, once per chunk read.
    ''' </summary>
    Public Class SerialPortEx
        Inherits SerialPort

        Public Event ByteCollectionReceived(ByVal bytes As List(Of Byte))

        Private ReadOnly m_raise As Boolean
        Private m_generation As Integer
        Private m_pty As Boolean

        ''' <summary>
        ''' raise_byte_collection: each Open starts the polling thread, which ends with Close.
        ''' </summary>
        Public Sub New(ByVal raise_byte_collection As Boolean)
            m_raise = raise_byte_collection
        End Sub

        Public Shadows Sub Open()
            m_pty = False
            Try
                MyBase.Open()
            Catch ex As IO.IOException When Type.GetType("Mono.Runtime") IsNot Nothing
                OpenPseudoTerminal()
                m_pty = True
            End Try
            If m_raise Then
                Dim gen As Integer = Threading.Interlocked.Increment(m_generation)
                Dim t As New Threading.Thread(Sub() Poll(gen))
                t.IsBackground = True
                t.Name = "SerialPortEx"
                t.Start()
            End If
        End Sub

        ''' <summary>
        ''' Mono's SerialPort.Open also sets DTR, which a pseudo-terminal refuses (ENOTTY), and
        ''' then fails. This opens the port with Mono's own serial stream the same way, without
        ''' that step. Throws IOException when the port cannot be opened.
        ''' </summary>
        Private Sub OpenPseudoTerminal()
            Const INST As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            Const STAT As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
            Dim sps As Type = GetType(SerialPort).Assembly.GetType("System.IO.Ports.SerialPortStream", True)
            Dim fd As Integer = CInt(sps.GetMethod("open_serial", STAT).Invoke(Nothing, {PortName}))
            If fd = -1 OrElse Not CBool(sps.GetMethod("set_attributes", STAT).Invoke(Nothing, {fd, BaudRate, Parity, DataBits, StopBits, Handshake})) Then
                If fd <> -1 Then sps.GetMethod("close_serial", STAT).Invoke(Nothing, {fd})
                Throw New IO.IOException("Cannot open " & PortName)
            End If
            Dim stream As Object = Runtime.Serialization.FormatterServices.GetUninitializedObject(sps)
            sps.GetField("fd", INST).SetValue(stream, fd)
            sps.GetField("read_timeout", INST).SetValue(stream, ReadTimeout)
            sps.GetField("write_timeout", INST).SetValue(stream, WriteTimeout)
            GetType(SerialPort).GetField("stream", INST).SetValue(Me, stream)
            GetType(SerialPort).GetField("is_open", INST).SetValue(Me, True)
        End Sub

        ''' <summary>
        ''' A pseudo-terminal has no bit rate, and refuses (ENOTTY) the one that Mono sets for a
        ''' rate outside its table, such as 500000: it keeps the rate it had.
        ''' </summary>
        Public Shadows Property BaudRate As Integer
            Get
                Return MyBase.BaudRate
            End Get
            Set(ByVal value As Integer)
                Try
                    MyBase.BaudRate = value
                Catch ex As IO.IOException When m_pty
                End Try
            End Set
        End Property

        Private Sub Poll(ByVal gen As Integer)
            Dim buf(4095) As Byte
            While IsOpen AndAlso gen = m_generation
                Dim n As Integer = 0
                Try
                    If BytesToRead > 0 Then n = Read(buf, 0, Math.Min(buf.Length, BytesToRead))
                Catch ex As Exception
                    ' Closed or unplugged while reading: the loop test decides.
                End Try
                If n > 0 Then
                    RaiseEvent ByteCollectionReceived(buf.Take(n).ToList())
                Else
                    Threading.Thread.Sleep(5)
                End If
            End While
        End Sub
    End Class

    ''' <summary>
    ''' The serial ports of this machine (SerialPort.GetPortNames, the /dev/tty* devices under
    ''' Mono), in natural order, after the port named in My.Settings.SerialPortName when it is set.
    ''' It can fill a ComboBox, or a ToolStripDropDownButton whose first entry is the automatic
    ''' choice.
    ''' </summary>
    Public Class SerialPortNameSelector
        Private Const AUTO_TEXT As String = "Auto"

        Private ReadOnly m_ports As New List(Of String)
        Private ReadOnly m_combo As ComboBox
        Private ReadOnly m_drop As ToolStripDropDownButton
        Private m_selected As String = ""
        Private m_auto As Boolean

        Public Sub New()
            Dim found As New List(Of String)
            Try
                found.AddRange(SerialPort.GetPortNames())
            Catch ex As Exception
            End Try
            found = found.Distinct().OrderBy(Function(p) Regex.Replace(p, "\d+", Function(m) m.Value.PadLeft(10, "0"c))).ToList()
            Dim own As String = If(My.Settings.SerialPortName, "").Trim()
            If own <> "" Then m_ports.Add(own)
            m_ports.AddRange(found.Where(Function(p) p <> own))
            If m_ports.Count > 0 Then m_selected = m_ports(0)
        End Sub

        ''' <summary>
        ''' Fills combo with the ports at once and selects the first.
        ''' </summary>
        Public Sub New(ByVal combo As ComboBox)
            Me.New()
            m_combo = combo
            combo.Items.Clear()
            combo.Items.AddRange(m_ports.ToArray())
            If combo.Items.Count > 0 Then combo.SelectedIndex = 0
        End Sub

        ''' <summary>
        ''' Fills the drop-down with the automatic entry and the ports; the automatic entry starts
        ''' selected.
        ''' </summary>
        Public Sub New(ByVal drop As ToolStripDropDownButton)
            Me.New()
            m_drop = drop
            drop.DropDownItems.Clear()
            For Each p As String In {AUTO_TEXT}.Concat(m_ports)
                AddHandler drop.DropDownItems.Add(p).Click, AddressOf DropItem_Click
            Next
            m_auto = True
            ShowSelection()
        End Sub

        Private Sub DropItem_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim text As String = CType(sender, ToolStripItem).Text
            m_auto = (text = AUTO_TEXT)
            If Not m_auto Then m_selected = text
            ShowSelection()
        End Sub

        Private Sub ShowSelection()
            m_drop.Text = If(m_auto, AUTO_TEXT, m_selected)
            For Each it As ToolStripItem In m_drop.DropDownItems
                If TypeOf it Is ToolStripMenuItem Then CType(it, ToolStripMenuItem).Checked = (it.Text = m_drop.Text)
            Next
        End Sub

        Public Function PortNames() As List(Of String)
            Return New List(Of String)(m_ports)
        End Function

        ''' <summary>
        ''' The chosen port. Setting it also leaves the automatic choice.
        ''' </summary>
        Public Property SelectedPortName As String
            Get
                If m_combo IsNot Nothing Then Return If(m_combo.SelectedItem, "").ToString()
                Return m_selected
            End Get
            Set(ByVal value As String)
                m_selected = value
                If m_combo IsNot Nothing Then
                    If Not m_combo.Items.Contains(value) Then m_combo.Items.Add(value)
                    m_combo.SelectedItem = value
                End If
                If m_drop IsNot Nothing Then
                    m_auto = False
                    ShowSelection()
                End If
            End Set
        End Property

        ''' <summary>
        ''' True while the drop-down's automatic entry is chosen.
        ''' </summary>
        Public ReadOnly Property IsAutoSelected As Boolean
            Get
                Return m_auto
            End Get
        End Property

        ''' <summary>
        ''' False when this machine has no serial port to offer.
        ''' </summary>
        Public ReadOnly Property SelectorEnabled As Boolean
            Get
                Return m_ports.Count > 0
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Raises SessionLocked and SessionUnlocked when the user session is locked or unlocked
    ''' (Microsoft.Win32.SystemEvents.SessionSwitch), on the thread that called Run when it has a
    ''' synchronization context, as a form's thread has.
    ''' </summary>
    Public Class CheckForWorkstationLocking
        Implements IDisposable

        Public Event SessionLocked()
        Public Event SessionUnlocked()

        Private m_running As Boolean

        Public Sub Run()
            If m_running Then Return
            Try
                AddHandler Microsoft.Win32.SystemEvents.SessionSwitch, AddressOf OnSessionSwitch
                m_running = True
            Catch ex As Exception
                ' No session events on this platform.
            End Try
        End Sub

        Private Sub OnSessionSwitch(ByVal sender As Object, ByVal e As Microsoft.Win32.SessionSwitchEventArgs)
            Select Case e.Reason
                Case Microsoft.Win32.SessionSwitchReason.SessionLock
                    RaiseEvent SessionLocked()
                Case Microsoft.Win32.SessionSwitchReason.SessionUnlock
                    RaiseEvent SessionUnlocked()
            End Select
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If m_running Then RemoveHandler Microsoft.Win32.SystemEvents.SessionSwitch, AddressOf OnSessionSwitch
            m_running = False
        End Sub
    End Class

End Namespace
