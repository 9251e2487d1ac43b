' Stand-in controller, not part of the program: a plain replacement for the pump controller that
' these machines lack. It plays one controller on a pseudo-terminal, linked to a name that Mono's
' SerialPort.GetPortNames lists, and answers the program's commands from the state it keeps, so
' that Update and Apply can run end to end. Run it under Mono, as root (it makes the link):
'   mono ControllerStandIn.exe port=/dev/ttyUSB9 model=full baud=115200 answers=yes condition=yes
' model=full answers ?70015 (four 32-character port blocks); model=p063 answers !255 to it and is
' read through ?70014 and ?00012. It answers only while the pty runs at its own baud rate, and
' " 90008" + a baud rate table index moves it to another rate. Unknown commands get !255.
' It also plays the unit's boot loaders for a firmware transfer: " 90001" + rate index boots the M3
' loader (framed, then binary packets), " 90002"/" 90003" + rate index the C28 loader (every byte
' echoed) and " z0" the H8 loader (framed, then 526-byte blocks). loader=no keeps them silent.
' Each loader prints the size and byte sum of the image it received.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

Module Program
    Private Const STX As Byte = &H2
    Private Const ETX As Byte = &H3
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

    Private _Master, _Slave As Integer
    Private _Settings As New Dictionary(Of String, String) From {
        {"port", "/dev/ttyUSB9"}, {"model", "full"}, {"baud", "115200"}, {"answers", "yes"}, {"condition", "yes"}, {"loader", "yes"}}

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
    Private _LastReply As Byte() = Nothing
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
        Console.WriteLine("ready {0} -> {1}", _Settings("port"), slaveName)

        Dim packet As New List(Of Byte)
        Dim buffer(255) As Byte
        Do
            Dim n = read(_Master, buffer, New IntPtr(buffer.Length)).ToInt32
            If n <= 0 Then
                If _Mode = "c28" AndAlso _LastPause > 0 AndAlso _LastByte.ElapsedMilliseconds > 1000 Then C28Received()
                Thread.Sleep(10) : Continue Do
            End If
            For i = 0 To n - 1
                Dim b = buffer(i)
                If _Mode = "c28" OrElse _Mode.EndsWith("binary") Then
                    Loader(b)
                ElseIf packet.Count = 0 Then
                    If b = STX Then packet.Add(b) Else If b = NAK AndAlso _LastReply IsNot Nothing Then Send(_LastReply)
                ElseIf packet(packet.Count - 1) = ETX Then
                    packet.Add(b)
                    Handle(packet.ToArray)
                    packet.Clear()
                Else
                    packet.Add(b)
                End If
            Next
        Loop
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
    Private Sub Handle(packet As Byte())
        ' A unit at another rate sees only noise.
        If _Settings("answers") <> "yes" OrElse CurrentBaudRate() <> _Baud Then Return
        If Lrc(packet, packet.Length - 1) <> packet(packet.Length - 1) Then Send(New Byte() {NAK}) : Return
        Dim command = Encoding.ASCII.GetString(packet, 4, packet.Length - 6)
        Dim answerText = Answer(command)
        Console.WriteLine("{0} -> {1}", command, If(answerText, "(silent)"))
        If answerText Is Nothing Then Return

        Dim reply As New List(Of Byte) From {STX}
        reply.AddRange(Encoding.ASCII.GetBytes("001" & answerText))
        reply.Add(ETX)
        reply.Add(Lrc(reply.ToArray, reply.Count))
        _LastReply = reply.ToArray
        Dim frame As New List(Of Byte) From {ACK}
        frame.AddRange(_LastReply)
        Send(frame.ToArray)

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
    ''' The C28 stream is 0x41, the second loader, 0x41, the 24-byte application header, the flash
    ''' erase wait, then the application body: the last pause tells the header from the body.
    ''' </summary>
    Private Sub C28Received()
        Received("C28 loader", _Image.Skip(1).Take(_LastPause - 26))
        Received("C28 application", _Image.Skip(_LastPause - 24))
        Restart()
    End Sub

    Private Function HexText(text As String) As String
        Return String.Concat(text.Select(Function(c) AscW(c).ToString("X2")))
    End Function

    Private Function Answer(command As String) As String
        Dim full = _Settings("model") = "full"
        Dim rate = Function() BaudRates(Convert.ToInt32(command.Substring(6), 16))
        If _Mode <> "application" AndAlso _Settings("loader") <> "yes" Then Return Nothing
        Select Case True
            Case command = " T" AndAlso _Mode = "h8"
                Enter("h8-binary", _Baud)
                Return " T"
            Case command = " T" AndAlso _Mode = "m3" : Return " T"
            Case command = " T" : Return "#"
            Case command.StartsWith(" 90008") AndAlso command.Length = 10
                _After = Sub() _Baud = rate()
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
            Case command.StartsWith(" 90009") AndAlso command.Length = 8
                _OperationInputPort = command.Substring(6)
                Return "#"
            Case Else : Return "!255"
        End Select
    End Function
End Module
