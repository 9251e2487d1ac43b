' Stand-in controller, not part of the program: a plain replacement for the pump controller that
' these machines lack. It plays one controller on a pseudo-terminal, linked to a name that Mono's
' SerialPort.GetPortNames lists, and answers the program's commands from the state it keeps, so
' that Update and Apply can run end to end. Run it under Mono, as root (it makes the link):
'   mono ControllerStandIn.exe port=/dev/ttyUSB9 model=full baud=115200 answers=yes condition=yes
' model=full answers ?70015 (four 32-character port blocks); model=p063 answers !255 to it and is
' read through ?70014 and ?00012. It answers only while the pty runs at its own baud rate, and
' " 90008" + a baud rate table index moves it to another rate. Unknown commands get !255.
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
        {"port", "/dev/ttyUSB9"}, {"model", "full"}, {"baud", "115200"}, {"answers", "yes"}, {"condition", "yes"}}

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

    Sub Main(args As String())
        For Each a In args
            Dim p = a.IndexOf("="c)
            If p > 0 Then _Settings(a.Substring(0, p).ToLower) = a.Substring(p + 1)
        Next
        _Baud = Integer.Parse(_Settings("baud"))

        _Master = posix_openpt(&H2 Or &H100) ' O_RDWR | O_NOCTTY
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
            If n <= 0 Then Thread.Sleep(10) : Continue Do
            For i = 0 To n - 1
                Dim b = buffer(i)
                If packet.Count = 0 Then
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
        Console.WriteLine("{0} -> {1}", command, answerText)

        Dim reply As New List(Of Byte) From {STX}
        reply.AddRange(Encoding.ASCII.GetBytes("001" & answerText))
        reply.Add(ETX)
        reply.Add(Lrc(reply.ToArray, reply.Count))
        _LastReply = reply.ToArray
        Dim frame As New List(Of Byte) From {ACK}
        frame.AddRange(_LastReply)
        Send(frame.ToArray)

        ' The new rate applies once the acknowledgement is out.
        If command.StartsWith(" 90008") Then
            Thread.Sleep(50)
            _Baud = BaudRates(Convert.ToInt32(command.Substring(6), 16))
        End If
    End Sub

    Private Function HexText(text As String) As String
        Return String.Concat(text.Select(Function(c) AscW(c).ToString("X2")))
    End Function

    Private Function Answer(command As String) As String
        Dim full = _Settings("model") = "full"
        Select Case True
            Case command = " T" : Return "#"
            Case command.StartsWith(" 90008") AndAlso command.Length = 10 : Return "#"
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
