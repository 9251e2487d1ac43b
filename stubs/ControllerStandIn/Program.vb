' Stand-in controller, not part of the program: a plain replacement for the pump controller that
' these machines lack. It plays one controller on a pseudo-terminal, linked to a name that Mono's
' SerialPort.GetPortNames lists, and answers the program's commands from the state it keeps, so
' that Update and Apply can run end to end. Run it under Mono, as root (it makes the link):
'   mono ControllerStandIn.exe port=/dev/ttyUSB9 model=full baud=115200 answers=yes condition=yes
' model=full answers ?70015 (four 32-character port blocks); model=p063 answers !255 to it and is
' read through ?70014 and ?00012. It answers only while the pty runs at its own baud rate, and
' " 90008" + a baud rate table index moves it to another rate (switch=no acknowledges it and keeps
' the rate). Unknown commands get !255.
' It also plays the unit's boot loaders for a firmware transfer: " 90001" + rate index boots the M3
' loader (framed, then binary packets), " 90002"/" 90003" + rate index the C28 loader (every byte
' echoed) and " z0" the H8 loader (framed, then 526-byte blocks). loader=no keeps them silent.
' Each loader prints the size and byte sum of the image it received; the C28 loader once the
' program closes the port.
' tcp=PORT also listens on 127.0.0.1:PORT and answers there as on the pty. The unit keeps what the
' library's callers write and poll: pump start/stop, speed set points, second speed, a memory,
' the AMB handles; the speed moves towards the set point while it runs. A reply longer than 255
' characters goes out in frames of 255, ETB then ETX, each after the host's ACK.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

Module Program
    Private Const STX As Byte = &H2
    Private Const ETX As Byte = &H3
    Private Const ETB As Byte = &H17
    Private Const ACK As Byte = &H6
    Private Const NAK As Byte = &H15
    Private ReadOnly BaudRates As Integer() = {1200, 2400, 4800, 9600, 14400, 19200, 28800, 38400, 56000, 76800, 115200}
    ' Linux termios speed codes (B9600 ...).
    Private ReadOnly SpeedCodes As New Dictionary(Of UInteger, Integer) From {
        {9UI, 1200}, {11UI, 2400}, {12UI, 4800}, {13UI, 9600}, {14UI, 19200}, {15UI, 38400}, {4097UI, 57600}, {4098UI, 115200}, {4099UI, 230400}}

    <DllImport("libc", SetLastError:=True)> Private Function posix_openpt(flags As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function grantpt(fd As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function unlockpt(fd As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function ptsname(fd As Integer) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function open(path As String, flags As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function read(fd As Integer, buf As Byte(), count As IntPtr) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function write(fd As Integer, buf As Byte(), count As IntPtr) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function symlink(target As String, linkpath As String) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function unlink(path As String) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function tcgetattr(fd As Integer, termios As Byte()) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function tcsetattr(fd As Integer, action As Integer, termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Private Sub cfmakeraw(termios As Byte())
    End Sub
    <DllImport("libc")> Private Function cfgetospeed(termios As Byte()) As UInteger
    End Function
    <DllImport("libc")> Private Function cfsetspeed(termios As Byte(), speed As UInteger) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function inotify_init1(flags As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function inotify_add_watch(fd As Integer, path As String, mask As UInteger) As Integer
    End Function

    Private _Master, _Slave As Integer
    ' Says when the program closes the port: the end of a C28 transfer.
    Private _Closes As Integer
    Private _Settings As New Dictionary(Of String, String) From {
        {"port", "/dev/ttyUSB9"}, {"model", "full"}, {"baud", "115200"}, {"answers", "yes"}, {"condition", "yes"}, {"loader", "yes"}, {"switch", "yes"}}

    ' The unit's state.
    Private _Baud As Integer
    Private _SerialNumber As String = "0123456789"
    Private _Model As String = "nEXT85H"
    ' Full model: one 32-character block per port (DriverConfig, PortConfig, Timeout(4), BaudRate,
    ' DataLength, StopBit, Parity, DriverType, RS485 ID, Terminator, Profibus address, 8 reserved).
    Private _Blocks As String() = {"0A03001E0A08010002050000" & "00000000", "0C010000030801000001000000000000",
                                   "00000000000000000000000000000000", "00000000000000000000000000000000"}
    ' P063 model: timeout, then six 4-character fields a port.
    Private _Timeout As String = "001E"
    Private _Ports063 As String() = {"000A000800010000" & "00000005", "0003000800010000" & "00010001"}
    Private _ProfibusAddress As String = "07"
    Private _OperationInputPort As String = "02"
    ' Pump: running, speed (Hz) moving towards the set point in use, second speed and its option.
    Private _Running As Boolean
    Private _Speed As Double
    Private _Moved As Stopwatch = Stopwatch.StartNew()
    Private _SetPoint As Integer = 500
    Private _SecondSpeed As Integer = 300
    Private _SecondOption As Integer
    Private _SpeedSelect As Integer
    Private _Memory As New Dictionary(Of Long, Byte)
    Private ReadOnly _Lock As New Object
    ' application, or a boot loader: m3, m3-binary, c28, h8, h8-binary.
    Private _Mode As String = "application"
    Private _ApplicationBaud As Integer
    ' Runs once the reply is out: a new rate or mode.
    Private _After As Action
    ' The host acknowledges every framed reply; a loader that has switched to binary drops that byte.
    Private _DropAck As Boolean
    Private _Packet As New List(Of Byte)
    Private _Image As New List(Of Byte)
    ' C28: when the last byte came, and where the last pause (the flash erase wait) split the stream.
    Private _LastByte As Stopwatch = Stopwatch.StartNew()
    Private _LastPause As Integer

    Sub Main(args As String())
        For Each a In args
            Dim p = a.IndexOf("="c)
            If p > 0 Then _Settings(a.Substring(0, p).ToLower) = a.Substring(p + 1)
        Next
        _Baud = Integer.Parse(_Settings("baud"))

        _Master = posix_openpt(&H2 Or &H100 Or &H800) ' O_RDWR | O_NOCTTY | O_NONBLOCK
        If _Master < 0 OrElse grantpt(_Master) <> 0 OrElse unlockpt(_Master) <> 0 Then Throw New InvalidOperationException("no pseudo-terminal")
        Dim slaveName = Marshal.PtrToStringAnsi(ptsname(_Master))
        ' One slave descriptor stays open here, so the master keeps working while the program
        ' closes and reopens the port, and its settings (the rate the program set) stay readable.
        _Slave = open(slaveName, &H2 Or &H100)
        Dim termios(255) As Byte
        tcgetattr(_Slave, termios)
        cfmakeraw(termios)
        cfsetspeed(termios, SpeedCodes.First(Function(x) x.Value = _Baud).Key)
        tcsetattr(_Slave, 0, termios)
        unlink(_Settings("port"))
        If symlink(slaveName, _Settings("port")) <> 0 Then Throw New InvalidOperationException("cannot link " & _Settings("port"))
        _Closes = inotify_init1(&H800) ' IN_NONBLOCK
        inotify_add_watch(_Closes, slaveName, &H8UI) ' IN_CLOSE_WRITE
        If _Settings.ContainsKey("tcp") Then
            Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(_Settings("tcp")))
            listener.Start()
            Dim accept As New Thread(Sub() Listen(listener)) With {.IsBackground = True}
            accept.Start()
            Console.WriteLine("listening on 127.0.0.1:{0}", _Settings("tcp"))
        End If
        Console.WriteLine("ready {0} -> {1}", _Settings("port"), slaveName)

        Dim pty As New Link(AddressOf Send, True)
        Dim buffer(255) As Byte
        Do
            Dim n = read(_Master, buffer, New IntPtr(buffer.Length)).ToInt32
            If n <= 0 Then
                Dim closed = read(_Closes, buffer, New IntPtr(buffer.Length)).ToInt32 > 0
                SyncLock _Lock
                    If closed AndAlso _Mode = "c28" AndAlso _LastPause > 0 Then C28Received()
                End SyncLock
                Thread.Sleep(10) : Continue Do
            End If
            SyncLock _Lock
                For i = 0 To n - 1
                    If _Mode = "c28" OrElse _Mode.EndsWith("binary") Then Loader(buffer(i)) Else Receive(buffer(i), pty)
                Next
            End SyncLock
        Loop
    End Sub

    ''' <summary>One way in: the pseudo-terminal, or a TCP connection.</summary>
    Private Class Link
        Public ReadOnly Send As Action(Of Byte())
        Public ReadOnly IsPty As Boolean
        Public ReadOnly Packet As New List(Of Byte)
        Public LastReply As Byte()
        ' The frames of a long reply still to go, each after the host's ACK.
        Public ReadOnly Pending As New Queue(Of Byte())

        Public Sub New(send As Action(Of Byte()), isPty As Boolean)
            Me.Send = send
            Me.IsPty = isPty
        End Sub
    End Class

    Private Sub Listen(listener As TcpListener)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim stream = client.GetStream()
            Dim link As New Link(Sub(data) stream.Write(data, 0, data.Length), False)
            Dim reader As New Thread(Sub()
                                         Dim buffer(255) As Byte
                                         Try
                                             Do
                                                 Dim n = stream.Read(buffer, 0, buffer.Length)
                                                 If n <= 0 Then Exit Do
                                                 SyncLock _Lock
                                                     For i = 0 To n - 1
                                                         Receive(buffer(i), link)
                                                     Next
                                                 End SyncLock
                                             Loop
                                         Catch ex As IOException
                                         End Try
                                         client.Close()
                                     End Sub) With {.IsBackground = True}
            reader.Start()
        Loop
    End Sub

    ''' <summary>
    ''' A framed byte: STX opens a packet, the byte after ETX is its LRC. Between packets a NAK asks
    ''' for the last frame again and an ACK for the next frame of a long reply.
    ''' </summary>
    Private Sub Receive(b As Byte, link As Link)
        With link
            If .Packet.Count = 0 Then
                If b = STX Then
                    .Packet.Add(b)
                ElseIf b = NAK AndAlso .LastReply IsNot Nothing Then
                    .Send(.LastReply)
                ElseIf b = ACK AndAlso .Pending.Count > 0 Then
                    .LastReply = .Pending.Dequeue()
                    .Send(.LastReply)
                End If
            ElseIf .Packet(.Packet.Count - 1) = ETX Then
                .Packet.Add(b)
                Handle(.Packet.ToArray, link)
                .Packet.Clear()
            Else
                .Packet.Add(b)
            End If
        End With
    End Sub

    Private Function CurrentBaudRate() As Integer
        Dim termios(255) As Byte
        tcgetattr(_Slave, termios)
        Dim rate As Integer = 0
        SpeedCodes.TryGetValue(cfgetospeed(termios), rate)
        Return rate
    End Function

    Private Function Lrc(data As Byte(), count As Integer) As Byte
        Dim value As Byte = &HFF
        For i = 0 To count - 1
            value = value Xor data(i)
        Next
        Return value
    End Function

    Private Sub Send(data As Byte())
        write(_Master, data, New IntPtr(data.Length))
    End Sub

    ''' <summary>
    ''' A packet is STX, a 3-character packet number, the command, ETX and the LRC.
    ''' </summary>
    Private Sub Handle(packet As Byte(), link As Link)
        ' A unit at another rate sees only noise.
        If _Settings("answers") <> "yes" OrElse (link.IsPty AndAlso CurrentBaudRate() <> _Baud) Then Return
        If Lrc(packet, packet.Length - 1) <> packet(packet.Length - 1) Then link.Send(New Byte() {NAK}) : Return
        Dim command = Encoding.ASCII.GetString(packet, 4, packet.Length - 6)
        Dim answerText = Answer(command)
        Console.WriteLine("{0} -> {1}", command, If(answerText, "(silent)"))
        If answerText Is Nothing Then Return

        link.Pending.Clear()
        Dim count = Math.Max(1, (answerText.Length + 254) \ 255)
        For n = 1 To count
            Dim reply As New List(Of Byte) From {STX}
            reply.AddRange(Encoding.ASCII.GetBytes(n.ToString("X3") & answerText.Substring(255 * (n - 1), Math.Min(255, answerText.Length - 255 * (n - 1)))))
            reply.Add(If(n = count, ETX, ETB))
            reply.Add(Lrc(reply.ToArray, reply.Count))
            If n > 1 Then link.Pending.Enqueue(reply.ToArray) Else link.LastReply = reply.ToArray
        Next
        link.Send(New Byte() {ACK}.Concat(link.LastReply).ToArray)

        ' A new rate or mode applies once the acknowledgement is out.
        If _After IsNot Nothing Then
            Thread.Sleep(50)
            _After()
            _After = Nothing
        End If
    End Sub

    ''' <summary>Moves the unit to a mode and a rate once the reply is out.</summary>
    Private Sub Enter(mode As String, rate As Integer)
        If _Mode = "application" Then _ApplicationBaud = _Baud
        _After = Sub()
                     _Mode = mode
                     _Baud = rate
                     _DropAck = True
                     _Packet.Clear()
                     _Image.Clear()
                     _LastPause = 0
                 End Sub
    End Sub

    Private Sub Received(name As String, image As IEnumerable(Of Byte))
        Console.WriteLine("{0} received: {1} bytes, sum {2:X8}", name, image.Count, image.Sum(Function(x) CLng(x)) And &HFFFFFFFFL)
    End Sub

    ''' <summary>The unit restarts its application at the rate it had.</summary>
    Private Sub Restart()
        _Mode = "application"
        _Baud = _ApplicationBaud
    End Sub

    ''' <summary>
    ''' A byte for a loader that does not frame: the C28 loader echoes each byte; the M3 loader takes
    ''' packets of [size][sum of the bytes from the third][command][arguments] and answers 00 CC (or
    ''' 00 33 for a bad sum); the H8 loader takes 526-byte blocks with a CRC-16 and answers 6 bytes.
    ''' </summary>
    Private Sub Loader(b As Byte)
        If _Settings("loader") <> "yes" OrElse CurrentBaudRate() <> _Baud Then Return
        If _DropAck Then
            _DropAck = False
            If b = ACK Then Return
        End If
        Select Case _Mode
            Case "c28"
                If _Image.Count > 0 AndAlso _LastByte.ElapsedMilliseconds > 200 Then _LastPause = _Image.Count
                _LastByte.Restart()
                _Image.Add(b)
                Send(New Byte() {b})
            Case "m3-binary"
                _Packet.Add(b)
                If _Packet.Count < _Packet(0) Then Return
                Dim good = (_Packet.Skip(2).Sum(Function(x) CInt(x)) And &HFF) = _Packet(1)
                Dim command = _Packet(2)
                If good AndAlso command = &H21 Then
                    Console.WriteLine("M3 download: address {0:X8}, size {1:X8}", Word(_Packet, 3), Word(_Packet, 7))
                ElseIf good AndAlso command = &H24 Then
                    _Image.AddRange(_Packet.Skip(3))
                End If
                _Packet.Clear()
                Send(New Byte() {0, If(good, &HCC, &H33)})
                If good AndAlso command = &H25 Then
                    Received("M3 image", _Image)
                    Restart()
                End If
            Case "h8-binary"
                _Packet.Add(b)
                If _Packet.Count < 526 Then Return
                Dim crc = Crc16(_Packet.Take(524))
                Dim good = _Packet(524) = (crc And &HFF) AndAlso _Packet(525) = (crc >> 8)
                If good Then _Image.AddRange(_Packet.Skip(10).Take(512))
                Dim last = good AndAlso _Packet(523) = ETX
                Send(New Byte() {If(good, ACK, NAK), _Packet(2), _Packet(3), _Packet(4), _Packet(5), 0})
                _Packet.Clear()
                If last Then
                    Received("H8 image", _Image)
                    Restart()
                End If
        End Select
    End Sub

    Private Function Word(data As List(Of Byte), index As Integer) As Long
        Return (CLng(data(index)) << 24) Or (CLng(data(index + 1)) << 16) Or (CLng(data(index + 2)) << 8) Or data(index + 3)
    End Function

    ''' <summary>CRC-16, reflected polynomial A001, starting at FFFF.</summary>
    Private Function Crc16(data As IEnumerable(Of Byte)) As Integer
        Dim crc = &HFFFF
        For Each b In data
            crc = crc Xor b
            For bit = 0 To 7
                crc = If((crc And 1) = 1, (crc >> 1) Xor &HA001, crc >> 1)
            Next
        Next
        Return crc
    End Function

    ''' <summary>
    ''' The C28 stream, once the program has closed the port: 0x41, the second loader, 0x41, the
    ''' 24-byte application header, the flash erase wait, then the application body; the last pause
    ''' tells the header from the body.
    ''' </summary>
    Private Sub C28Received()
        Received("C28 loader", _Image.Skip(1).Take(_LastPause - 26))
        Received("C28 application", _Image.Skip(_LastPause - 24))
        Restart()
    End Sub

    Private Function HexText(text As String) As String
        Return String.Concat(text.Select(Function(c) AscW(c).ToString("X2")))
    End Function

    Private Function Hex4(value As Double) As String
        Return (CInt(value) And &HFFFF).ToString("X4")
    End Function

    Private Function Words(ParamArray values As Double()) As String
        Return String.Concat(values.Select(Function(x) Hex4(x)))
    End Function

    Private Function HexAt(text As String, index As Integer, length As Integer) As Integer
        Return Convert.ToInt32(text.Substring(index, length), 16)
    End Function

    ''' <summary>The set point in use: the second speed when its option is on and it is selected.</summary>
    Private Function SetPointInUse() As Integer
        Return If(_SecondOption = 1 AndAlso _SpeedSelect = 1, _SecondSpeed, _SetPoint)
    End Function

    ''' <summary>
    ''' Moves the speed towards its target (the set point while running, else 0) at 100 Hz a second
    ''' and gives the operation mode: acceleration, normal, brake or levitation.
    ''' </summary>
    Private Function OpMode() As Integer
        Dim target = If(_Running, SetPointInUse(), 0)
        Dim change = _Moved.Elapsed.TotalSeconds * 100
        _Moved.Restart()
        _Speed = If(_Speed < target, Math.Min(target, _Speed + change), Math.Max(target, _Speed - change))
        If _Running Then Return If(_Speed < target, 3, 4)
        Return If(_Speed > 0, 5, 1)
    End Function

    ''' <summary>
    ''' The motor driver's 32 fields: 8 status words (the mode in the top digit of the first), speed,
    ''' link current, voltage and power, 3 phase currents, 3 temperatures, pump ID voltage, 13 reserved.
    ''' </summary>
    Private Function MotorDriver(mode As Integer, wobble As Integer) As String
        Return Words(mode << 12, 0, 0, 0, 0, 0, 0, 0) &
               Words(_Speed * 10, If(_Running, 123, 5) + wobble, 2400, 150, 10, 11, 12, 350 + wobble, 400, 300, 500) & Words(New Double(12) {})
    End Function

    ''' <summary>
    ''' ?10104: the AMB part (5 scales, 4 status words, 5 positions, 5 peaks, 3 vibration R/Q pairs,
    ''' 10 currents, speed), the motor driver's, then the supervisor's (two minute counters, 6 I/O
    ''' words, the set point and speed in use, activated settings): 324 characters.
    ''' </summary>
    Private Function Measure89(mode As Integer, wobble As Integer) As String
        Dim minutes = (Environment.TickCount \ 60000).ToString("X8")
        Dim position = 3000 + 100 * wobble
        Return Words(100, 100, 1000, 100, 100, 0, 0, 0, 0, position, -position, position, -position, position / 2, 5000, 5000, 5000, 5000, 3000) &
               Words(800, 600, 800, 600, 400, 300, 16000, 15000, 16000, 15000, 16000, 15000, 16000, 15000, 8000, 7000, _Speed) &
               MotorDriver(mode, wobble) & minutes & minutes & Words(0, 0, 0, 0, 0, 2, SetPointInUse() * 10, _Speed * 10, 0)
    End Function

    ''' <summary>
    ''' An AMB handle frame: 40 bytes as 80 hex characters, the handle, its error byte, 18 words, the
    ''' handle's complement and the sum of the bytes before it, as CalcChecksum(String) counts it.
    ''' </summary>
    Private Function AmbFrame(handle As Integer, data As String) As String
        Dim text = handle.ToString("X2") & "00" & data & (handle Xor &HFF).ToString("X2")
        Dim sum = Enumerable.Range(0, 39).Sum(Function(i) HexAt(text, 2 * i, 2)) And &HFF
        Return " @A" & text & sum.ToString("X2")
    End Function

    ''' <summary>The read handles: echo back (20), position (21), current (22), identification (24).</summary>
    Private Function Amb(command As String, wobble As Integer) As String
        Select Case command.Substring(3, 2)
            Case "20" : Return AmbFrame(&H20, Words(Enumerable.Range(1, 18).Select(Function(x) CDbl(x)).ToArray()))
            Case "21"
                Dim position = 3000 + 100 * wobble
                Return AmbFrame(&H21, Words(1, position, -position, position, -position, position / 2, 5000, 5000, 5000, 5000, 3000, 800, 600, 800, 600, 400, 300, 2))
            Case "22" : Return AmbFrame(&H22, Words(1, 25, 22, 25, 22, 25, 22, 25, 22, 40 + wobble, 35, _Speed, 240, 0, 0, 0, 0, 2))
            Case "24"
                Dim type = HexAt(command, command.Length - 4, 4) Mod 4
                Dim text = {"DSP 1.02", "PARAMETER 3.04", "AMB DSP", "AMB PARAMETERS"}(type).PadRight(15)
                Return AmbFrame(&H24, Words(5, type) & String.Concat(text.Select(Function(c) Hex4(AscW(c)))) & Hex4(0))
        End Select
        Return "!255"
    End Function

    ''' <summary>?M address(8) size(2): the size, the address, then the bytes.</summary>
    Private Function ReadMemory(command As String) As String
        Dim address = Convert.ToInt64(command.Substring(2, 8), 16)
        Dim bytes = Enumerable.Range(0, HexAt(command, 10, 2)).Select(Function(i) If(_Memory.ContainsKey(address + i), _Memory(address + i), CByte(0)).ToString("X2"))
        Return " M" & command.Substring(10, 2) & command.Substring(2, 8) & String.Concat(bytes)
    End Function

    Private Function Answer(command As String) As String
        Dim full = _Settings("model") = "full"
        Dim mode = OpMode()
        Dim wobble = Environment.TickCount \ 100 Mod 10
        Dim rate = Function() BaudRates(Convert.ToInt32(command.Substring(6), 16))
        If _Mode <> "application" AndAlso _Settings("loader") <> "yes" Then Return Nothing
        Select Case True
            Case command = " T" AndAlso _Mode = "h8"
                Enter("h8-binary", _Baud)
                Return " T"
            Case command = " T" AndAlso _Mode = "m3" : Return " T"
            Case command = " T" : Return "#"
            Case command.StartsWith(" 90008") AndAlso command.Length = 10
                If _Settings("switch") = "yes" Then _After = Sub() _Baud = rate()
                Return "#"
            Case _Mode = "m3" AndAlso command = "?V" : Return " V0102"
            Case _Mode = "m3" AndAlso (command = " zA" OrElse command = " zB")
                Enter("m3-binary", _Baud)
                Return "#"
            Case _Mode <> "application" : Return "!255"
            Case command.StartsWith(" 90001") AndAlso command.Length = 10
                Enter("m3", rate())
                Return "#"
            Case (command.StartsWith(" 90002") OrElse command.StartsWith(" 90003")) AndAlso command.Length = 10
                Enter("c28", rate())
                Return "#"
            Case command = " z0"
                Enter("h8", 38400)
                Return "#"
            Case command = "?c" : Return " c" & HexText(_SerialNumber.PadRight(10))
            Case command = "?{" AndAlso _Settings("condition") = "yes"
                Return " {" & HexText(_Model.PadRight(20)) & "00000000" & "0000"
            Case command = "?70015" AndAlso full : Return " 70015" & String.Concat(_Blocks)
            Case command.StartsWith(" 70015") AndAlso full AndAlso command.Length = 6 + 4 * 32
                For i = 0 To 3
                    _Blocks(i) = command.Substring(6 + 32 * i, 32)
                Next
                Return "#"
            Case command = "?70014" AndAlso Not full : Return " 70014" & _Timeout & String.Concat(_Ports063)
            Case command.StartsWith(" 70014") AndAlso Not full AndAlso command.Length = 6 + 4 + 2 * 24
                _Timeout = command.Substring(6, 4)
                _Ports063 = {command.Substring(10, 24), command.Substring(34, 24)}
                Return "#"
            Case command = "?00012" AndAlso Not full : Return " 00012" & _ProfibusAddress
            Case command.StartsWith(" 00012") AndAlso Not full AndAlso command.Length = 8
                _ProfibusAddress = command.Substring(6)
                Return "#"
            Case command = "?90009" : Return " 90009" & _OperationInputPort
            Case command = "?m" : Return " m" & mode.ToString("X2") & "0000" & "00" & New String("0"c, 62)
            Case command = "?10104" : Return " 10104" & Measure89(mode, wobble)
            Case command = "?d" : Return " d" & MotorDriver(mode, wobble)
            Case command.StartsWith(" $") AndAlso command.Length = 4
                If command = " $00" Then _Running = True
                If command = " $01" Then _Running = False
                Return "#"
            Case command = "?s" : Return " s" & Hex4(_SetPoint)
            Case command.StartsWith(" s") AndAlso command.Length = 6
                _SetPoint = HexAt(command, 2, 4)
                Return "#"
            Case command = "?00014" : Return " 00014" & Words(_SecondSpeed, _SecondOption, SetPointInUse())
            Case command.StartsWith(" 00014") AndAlso command.Length >= 14
                _SecondSpeed = HexAt(command, 6, 4)
                _SecondOption = HexAt(command, 10, 4)
                Return "#"
            Case command = "?00015" : Return " 00015" & Hex4(_SpeedSelect)
            Case command.StartsWith(" 00015") AndAlso command.Length = 10
                _SpeedSelect = HexAt(command, 6, 4)
                Return "#"
            Case command.StartsWith("?M") AndAlso command.Length = 12 : Return ReadMemory(command)
            Case command.StartsWith(" M") AndAlso command.Length >= 12 AndAlso command.Length = 12 + 2 * HexAt(command, 10, 2)
                Dim address = Convert.ToInt64(command.Substring(2, 8), 16)
                For i = 0 To HexAt(command, 10, 2) - 1
                    _Memory(address + i) = CByte(HexAt(command, 12 + 2 * i, 2))
                Next
                Return "#"
            Case command.StartsWith(" @A") AndAlso command.Length >= 5 : Return Amb(command, wobble)
            Case command.StartsWith(" 90009") AndAlso command.Length = 8
                _OperationInputPort = command.Substring(6)
                Return "#"
            Case Else : Return "!255"
        End Select
    End Function
End Module
