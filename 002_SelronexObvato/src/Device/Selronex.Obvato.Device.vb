' Wraps a serial port so a caller can exchange raw bytes with a connected device. Settings are
' kept in fields and copied to the underlying port only when Open runs. A background poll thread
' and the port's DataReceived event both feed one handler, which moves the bytes into a locked
' queue and raises Received. Receive then drains that queue into the caller's array. After
' Initialize, IsAborted is True, and Open, Purge, Send and Receive return False until the caller
' sets it to False. Failures store a FailureMessage text in Message and raise DeviceAccessFailed.
Imports System.Text

Namespace Device
''' <summary>
''' Builds the failure texts that SerialPort stores in Message. Each text is the shared DeviceAccess
''' prefix followed by the stage that failed; only DeviceOpen runs over several lines and lists the
''' likely causes.
''' </summary>
Public Class FailureMessage
  Private Shared ReadOnly Property DeviceAccess() As String
    Get
      Return "Communication Device Access Failure"
    End Get
  End Property
  Public Shared ReadOnly Property DeviceOpen() As String
    Get
      Dim TextBuilder As New StringBuilder
      TextBuilder.Append(DeviceAccess)
      TextBuilder.AppendLine(" (Device Open Process)")
      TextBuilder.AppendLine()
      TextBuilder.AppendLine("Unavailable Device.")
      TextBuilder.AppendLine(" Or")
      TextBuilder.AppendLine("Device is already used.")

      Return TextBuilder.ToString
    End Get
  End Property
  Public Shared ReadOnly Property DeviceClose() As String
    Get
      Dim TextBuilder As New StringBuilder
      TextBuilder.Append(DeviceAccess)
      TextBuilder.Append(" (Device Close Process)")

      Return TextBuilder.ToString
    End Get
  End Property
  Public Shared ReadOnly Property DevicePurge() As String
    Get
      Dim TextBuilder As New StringBuilder
      TextBuilder.Append(DeviceAccess)
      TextBuilder.Append(" (Device Purge Process)")

      Return TextBuilder.ToString
    End Get
  End Property
  Public Shared ReadOnly Property DeviceSend() As String
    Get
      Dim TextBuilder As New StringBuilder
      TextBuilder.Append(DeviceAccess)
      TextBuilder.Append(" (Device Send Process)")

      Return TextBuilder.ToString
    End Get
  End Property
  Public Shared ReadOnly Property DeviceReceive() As String
    Get
      Dim TextBuilder As New StringBuilder
      TextBuilder.Append(DeviceAccess)
      TextBuilder.Append(" (Device Receive Process)")

      Return TextBuilder.ToString
    End Get
  End Property
End Class

Public Class Check
  Public Shared Function PortExist(Port As String) As Boolean
    Dim ExistResult As Boolean
    ' The name must equal an entry of the system port list exactly, so "COM3" does not match a
    ' listed "COM03".
    If Array.IndexOf(System.IO.Ports.SerialPort.GetPortNames, Port) <> -1 Then
      ExistResult = True    ' 存在する
    Else
      ExistResult = False   ' 存在しない
    End If

    Return ExistResult
  End Function
End Class

Public Class SerialPort
  Public Event Received(sender As Object, e As EventArgs)
  Public Event DeviceAccessFailed(sender As Object, e As EventArgs)

#Region "Properties"
  ''' <summary>
  ''' Open copies the stored settings onto this port, and the handler and Purge read from it
  ''' directly.
  ''' </summary>
  Private WithEvents _SerialPort As New System.IO.Ports.SerialPort
  ''' <summary>
  ''' Takes up received bytes every 10 ms, as ObvatoSocket polls its socket: Mono never raises
  ''' DataReceived.
  ''' </summary>
  Private _Poll As New System.Threading.Thread(AddressOf Poll) With {.IsBackground = True}
  Private _Sent As New Queue(Of Byte)
  ''' <summary>
  ''' Holds received bytes in arrival order and also serves as the lock object shared by the
  ''' handler, Purge and Receive.
  ''' </summary>
  Private _Received As New Queue(Of Byte)
  Private _PortName As String
  Private _BaudRate As Integer
  Private _DataBits As Integer
  Private _StopBits As System.IO.Ports.StopBits
  Private _Parity As System.IO.Ports.Parity
  ''' <summary>
  ''' Gates every I/O method and the receive handler; while True, incoming bytes stay in the driver
  ''' buffer instead of being queued.
  ''' </summary>
  Private _IsAborted As Boolean
  Private _Message As String
#End Region

#Region "Constructors"
  Public Sub New()
    ' シリアルポートデバイスの初期化
    Call Initialize()
    ' The poll thread starts once for the life of the object and loops without exit; being a
    ' background thread, it does not keep the process alive.
    _Poll.Start()
  End Sub
#End Region

#Region "Default Properties"
  Public Shared ReadOnly Property DefaultPortName As String
    Get
      Return "COM1"
    End Get
  End Property
  Public Shared ReadOnly Property DefaultBaudRate As Integer
    Get
      Return 9600
    End Get
  End Property
  Public Shared ReadOnly Property DefaultDataBits As Integer
    Get
      Return 8
    End Get
  End Property
  Public Shared ReadOnly Property DefaultStopBits As System.IO.Ports.StopBits
    Get
      Return System.IO.Ports.StopBits.One
    End Get
  End Property
  Public Shared ReadOnly Property DefaultParity As System.IO.Ports.Parity
    Get
      Return System.IO.Ports.Parity.None
    End Get
  End Property
#End Region

#Region "Accessible Properties"
  Public Property PortName() As String
    Get
      Return _PortName
    End Get
    Set(value As String)
      ' Worked cases: "COM3" gives Name "3" and stays "COM3"; "7" becomes "COM7"; "COM" or "COMx"
      ' fails the parse and falls back to COM1.
      Dim Name = String.Empty
      ' A listed name that is not COMn (Mono lists /dev/ttyS0, /dev/ttyUSB0 ...) is kept as it is.
      If Not value Like "COM*" AndAlso Check.PortExist(value) Then _PortName = value : Return

      If value Like "COM*" Then
        If value.Length > 3 Then
          Name = value.Substring(3)
        End If
      Else
        Name = value
      End If

      Dim IsNumeric As Boolean

      Dim Number = 0
      IsNumeric = Integer.TryParse(Name, Number)

      If Not IsNumeric Then
        _PortName = DefaultPortName
      Else
        _PortName = String.Format("COM{0}", Name)
      End If
    End Set
  End Property
  ''' <summary>
  ''' Reads the number after the first three characters, so "COM12" gives 12; the setter always
  ''' writes a COMn name.
  ''' </summary>
  Public Property PortNumber As Integer
    Get
      Return Convert.ToInt32(_PortName.Substring(3))
    End Get
    Set(value As Integer)
      _PortName = String.Format("COM{0}", value.ToString)
    End Set
  End Property
  Public Property BaudRate() As Integer
    Get
      Return _BaudRate
    End Get
    Set(value As Integer)
      _BaudRate = value
    End Set
  End Property
  Public Property DataBits() As Integer
    Get
      Return _DataBits
    End Get
    Set(value As Integer)
      _DataBits = value
    End Set
  End Property
  Public Property StopBits() As System.IO.Ports.StopBits
    Get
      Return _StopBits
    End Get
    Set(value As System.IO.Ports.StopBits)
      _StopBits = value
    End Set
  End Property
  Public Property Parity() As System.IO.Ports.Parity
    Get
      Return _Parity
    End Get
    Set(value As System.IO.Ports.Parity)
      _Parity = value
    End Set
  End Property
  Public Property IsAborted() As Boolean
    Get
      Return _IsAborted
    End Get
    Set(value As Boolean)
      _IsAborted = value
    End Set
  End Property
  Public ReadOnly Property Message() As String
    Get
      Return _Message
    End Get
  End Property
  Public ReadOnly Property ReceivedByteNum As Integer
    Get
      Return _Received.Count
    End Get
  End Property
#End Region

#Region "Events"
  Private Sub Poll()
    Do
      ' A 10 ms sleep bounds how quickly queued bytes appear and how often the port is queried.
      System.Threading.Thread.Sleep(10)
      Try
        If _SerialPort.IsOpen AndAlso _SerialPort.BytesToRead > 0 Then SerialPort_DataReceived(Me, Nothing)
      Catch ex As Exception
        ' The port was closed between the two checks.
      End Try
    Loop
  End Sub

  ' 割り込みプロシージャ
  Private Sub SerialPort_DataReceived(sender As Object, e As System.IO.Ports.SerialDataReceivedEventArgs) Handles _SerialPort.DataReceived
    ' Returning early leaves unread bytes with the driver, where a later poll picks them up once
    ' IsAborted is False.
    If _IsAborted Then
      Return
    End If
    ' The poll and DataReceived may both call this; one reads at a time, so bytes keep their order.
    SyncLock _Received

    Dim ByteNum As Integer
    Dim Buffer(0) As Byte
    Try
      ByteNum = _SerialPort.BytesToRead

      ' Sizes the array to the count taken one line earlier; bytes arriving after that count are
      ' read on the next pass.
      ReDim Preserve Buffer(ByteNum - 1)
      _SerialPort.Read(Buffer, 0, ByteNum)

      SyncLock _Received
        For Index = 0 To ByteNum - 1
          _Received.Enqueue(Buffer(Index))
        Next
      End SyncLock

      ' Received is raised on the poll thread or the port's event thread, so handlers that touch
      ' UI must marshal back themselves.
      RaiseEvent Received(Me, New EventArgs)

    Catch ex As Exception
      _Message = FailureMessage.DeviceReceive
      RaiseEvent DeviceAccessFailed(Me, New EventArgs)
    End Try
    End SyncLock
  End Sub
#End Region

  ''' <summary>
  ''' Resets the queues and settings to the defaults but does not close an already open port.
  ''' </summary>
  Public Sub Initialize()

    _Sent.Clear()
    _Received.Clear()

    _PortName = DefaultPortName
    _BaudRate = DefaultBaudRate
    _DataBits = DefaultDataBits
    _StopBits = DefaultStopBits
    _Parity = DefaultParity

    ' Starting in the aborted state forces the caller to clear IsAborted before any I/O is
    ' allowed.
    _IsAborted = True
    _Message = String.Empty

  End Sub

  ' シリアルポートを開いて読み書きできる状態にする
  Public Function Open() As Boolean
    Dim OpenResult As Boolean
    If _IsAborted Then
      OpenResult = False
      Return OpenResult
    End If

    Try
      '---------------------------------------------------
      ' - ポート存在スト -
      ' (ポートが使用中だとまた問題があるが、現段階では不問とする)
      If Not Check.PortExist(_PortName) Then
        _Message = FailureMessage.DeviceOpen
        RaiseEvent DeviceAccessFailed(Me, New EventArgs)
        OpenResult = False
        Return OpenResult
      End If
      '---------------------------------------------------

      With _SerialPort
        ' The port's name cannot be changed while it is open, so it is closed first; this also
        ' lets Open be called again to apply new settings.
        .Close()                        ' 一旦開いているシリアルポートを閉じる
        .PortName = _PortName
        .BaudRate = _BaudRate
        .DataBits = _DataBits
        .StopBits = _StopBits
        .Parity = _Parity
        .Encoding = System.Text.Encoding.ASCII
        .Handshake = System.IO.Ports.Handshake.None
        .Open()
      End With
      OpenResult = True
    Catch ex As Exception
      _Message = FailureMessage.DeviceOpen
      RaiseEvent DeviceAccessFailed(Me, New EventArgs)
      OpenResult = False
    End Try

    Return OpenResult
  End Function

  Public Function Close() As Boolean
    Dim CloseResult As Boolean
    Try
      ' Returns True when there is nothing to close; a port that is no longer listed is left as it
      ' is.
      If _SerialPort.IsOpen AndAlso Check.PortExist(_PortName) Then
        _SerialPort.Close()
      End If
      CloseResult = True
    Catch ex As Exception
      _Message = FailureMessage.DeviceClose
      RaiseEvent DeviceAccessFailed(Me, New EventArgs)
      CloseResult = False
    End Try

    Return CloseResult

  End Function

  ''' <summary>
  ''' Succeeds once the line has been silent for CheckCount checks in a row, about 100 ms apart;
  ''' fails if bytes keep arriving past WaitMilliSeconds.
  ''' </summary>
  Public Function Purge(ByVal WaitMilliSeconds As Long, Optional CheckCount As Integer = 3) As Boolean
    Dim PurgeResult As Boolean
    If _IsAborted Then
      PurgeResult = False
      Return PurgeResult
    End If

    Try
      ' With nothing pending, it skips the wait and only clears the queue.
      If _SerialPort.BytesToRead <= 0 Then GoTo Escape

      Dim EmptyCount = 0
      Dim IdleMilliSeconds As Long = 0
      Dim BusyTimer As Stopwatch = Stopwatch.StartNew

      ' 1. 受信バッファに有効なデータが残っているか
      ' 2. タイムアウトしていないか
      ' を繰り返しチェックし、受信バッファに有効なデータが残っている情を保持

      Do
        ' 0.1秒単位の間に合わせをする
        _SerialPort.DiscardInBuffer()
        ' The deadline grows by 100 ms from the stopwatch start, so with CheckCount 3 on a quiet
        ' line success comes after about 300 ms.
        IdleMilliSeconds += 100

        Do
          If _IsAborted Then
            PurgeResult = False
            Return PurgeResult
          End If

          If BusyTimer.ElapsedMilliseconds >= IdleMilliSeconds Then Exit Do

          ' 間に合わせ待ち
          System.Windows.Forms.Application.DoEvents()
          System.Threading.Thread.Sleep(1)
        Loop

        If _SerialPort.BytesToRead = 0 Then
          EmptyCount += 1
          If EmptyCount >= CheckCount Then GoTo Escape
        Else
          ' Any new byte resets the run, so only consecutive empty checks count.
          EmptyCount = 0
        End If

      Loop While BusyTimer.ElapsedMilliseconds <= WaitMilliSeconds

      ' (タイムアウト)
      PurgeResult = False
      ' On timeout, bytes already queued are kept; only a successful purge empties the queue.
      Return PurgeResult

Escape:
      SyncLock _Received
        _Received.Clear()
      End SyncLock
      PurgeResult = True
    Catch ex As Exception
      _Message = FailureMessage.DevicePurge
      RaiseEvent DeviceAccessFailed(Me, New EventArgs)
      PurgeResult = False
    End Try
    Return PurgeResult
  End Function

  ' Bufferで指定された値の数だけシリアルポートに書込む
  Public Function Send(ByVal Buffer As Byte()) As Boolean
    Dim SendResult As Boolean
    If _IsAborted Then
      SendResult = False
      Return SendResult
    End If

    Try
      ' Blocks until the whole array is written or the port's write timeout raises, which is
      ' reported as a send failure.
      _SerialPort.Write(Buffer, 0, Buffer.Length)
      SendResult = True
    Catch ex As Exception
      _Message = FailureMessage.DeviceSend
      RaiseEvent DeviceAccessFailed(Me, New EventArgs)
      SendResult = False
    End Try
    Return SendResult
  End Function

  ' 接続されている装置から送信されてきたコマンド行全てをシリアルポートから読み込む
  Public Function Receive(ByRef Buffer As Byte()) As Boolean
    Dim ReceiveResult As Boolean
    If _IsAborted Then
      ReceiveResult = False
      Return ReceiveResult
    End If

    ' An empty queue leaves Buffer untouched and returns False, so the caller can poll without
    ' clearing its array.
    If _Received.Count = 0 Then
      ReceiveResult = False ' データを受信していない
      Return ReceiveResult
    End If

    ' The size is fixed from the count at this moment. Bytes that arrive meanwhile stay for the
    ' next call.
    SyncLock _Received
      ReDim Preserve Buffer(_Received.Count - 1)
      For i = 0 To Buffer.Length - 1
        Buffer(i) = _Received.Dequeue
      Next
    End SyncLock

    ReceiveResult = True   ' データを受信した
    Return ReceiveResult
  End Function
End Class
End Namespace
