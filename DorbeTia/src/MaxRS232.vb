Imports System.IO.Ports
Imports System.Text
Imports System.Threading

''' <summary>
''' The serial port that Engine inherits. Port n is the port named "COM" &amp; n. Received characters
''' are gathered by a thread of its own, because Mono's SerialPort raises no DataReceived event,
''' and CommEvent(RxChar) is raised on that thread once RxBufferThreshold of them are waiting.
''' </summary>
Public Class MaxRS232

    Public Event CommEvent(ByVal source As MaxRS232, ByVal Mask As EventMasks)

    <Flags()> Public Enum EventMasks
        RxChar = 1
    End Enum

    <Flags()> Public Enum PurgeBuffers
        TxClear = 4
        RXClear = 8
    End Enum

    Public Enum DataParity
        Parity_None = IO.Ports.Parity.None
    End Enum

    Public Enum DataStopBit
        StopBit_1 = StopBits.One
    End Enum

    Public Port As Integer = 1
    Public BaudRate As Integer = 9600
    Public DataBit As Integer = 8
    Public StopBit As DataStopBit = DataStopBit.StopBit_1
    Public Parity As DataParity = DataParity.Parity_None
    ''' <summary>Read and write timeout in milliseconds.</summary>
    Public Timeout As Integer = 1500
    Public RxBufferThreshold As Integer = 1

    Private _port As SerialPort
    Private _bufferSize As Integer = 4096
    Private _events As Boolean
    Private _watcher As Thread
    Private ReadOnly _received As New StringBuilder

    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return _port IsNot Nothing AndAlso _port.IsOpen
        End Get
    End Property

    ''' <summary>The characters received since the last read; reading empties them.</summary>
    Public ReadOnly Property InputStreamString() As String
        Get
            SyncLock _received
                InputStreamString = _received.ToString
                _received.Length = 0
            End SyncLock
        End Get
    End Property

    Public Function IsPortAvailable(ByVal Port As Integer) As Boolean
        Try
            Using probe As New SerialPort("COM" & Port)
                probe.Open()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub Open(ByVal Port As Integer, ByVal BaudRate As Integer, ByVal DataBit As Integer, ByVal Parity As DataParity, ByVal StopBit As DataStopBit, ByVal BufferSize As Integer)
        Me.Port = Port
        Me.BaudRate = BaudRate
        Me.DataBit = DataBit
        Me.Parity = Parity
        Me.StopBit = StopBit
        _bufferSize = BufferSize
        Open()
    End Sub

    Public Sub Open()
        Close()
        Dim p As New SerialPort("COM" & Port, BaudRate, CType(Parity, IO.Ports.Parity), DataBit, CType(StopBit, StopBits))
        p.ReadTimeout = Timeout
        p.WriteTimeout = Timeout
        p.ReadBufferSize = _bufferSize
        p.Encoding = Encoding.GetEncoding(28591)
        p.Open()
        _port = p
        If _events Then StartWatcher()
    End Sub

    Public Sub Close()
        Dim p As SerialPort = _port
        _port = Nothing
        If p IsNot Nothing Then p.Close()
        If _watcher IsNot Nothing AndAlso _watcher IsNot Thread.CurrentThread Then _watcher.Join(1000)
        _watcher = Nothing
        SyncLock _received
            _received.Length = 0
        End SyncLock
    End Sub

    ''' <summary>Turns CommEvent on; call it again after RxBufferThreshold changes.</summary>
    Public Sub EnableEvents()
        _events = True
        If IsOpen Then StartWatcher()
    End Sub

    Public Sub Write(ByVal Data As String)
        _port.Write(Data)
    End Sub

    ''' <summary>Empties the buffers that Mask names; a closed port has none.</summary>
    Public Sub PurgeBuffer(ByVal Mask As PurgeBuffers)
        Dim p As SerialPort = _port
        If (Mask And PurgeBuffers.RXClear) <> 0 Then
            SyncLock _received
                _received.Length = 0
            End SyncLock
        End If
        If p Is Nothing Then Exit Sub
        Try
            If (Mask And PurgeBuffers.RXClear) <> 0 Then p.DiscardInBuffer()
            If (Mask And PurgeBuffers.TxClear) <> 0 Then p.DiscardOutBuffer()
        Catch ex As InvalidOperationException
            ' The port was closed meanwhile, and with it its buffers.
        End Try
    End Sub

    Private Sub StartWatcher()
        If _watcher IsNot Nothing AndAlso _watcher.IsAlive Then Exit Sub
        _watcher = New Thread(AddressOf Watch)
        _watcher.Name = "MaxRS232"
        _watcher.IsBackground = True
        _watcher.Start(_port)
    End Sub

    Private Sub Watch(ByVal state As Object)
        Dim p As SerialPort = CType(state, SerialPort)
        Dim waiting As Integer
        Try
            Do While p Is _port AndAlso p.IsOpen
                If p.BytesToRead > 0 Then
                    Dim chunk As String = p.ReadExisting()
                    SyncLock _received
                        _received.Append(chunk)
                        waiting = _received.Length
                    End SyncLock
                    If waiting >= RxBufferThreshold Then RaiseEvent CommEvent(Me, EventMasks.RxChar)
                Else
                    Thread.Sleep(10)
                End If
            Loop
        Catch ex As Exception
            ' The port was closed under the watcher.
        End Try
    End Sub

End Class
