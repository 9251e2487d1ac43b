Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports Selronex.Obvato
Imports Selronex.Obvato.Protocol

''' <summary>
''' The library's application layer against the stand-in controller, joined to the logger, the
''' script runner and the memory maps as a caller of the library joins them.
''' </summary>
Public Class LayerTests

    ''' <summary>A layer on the stand-in's pty, or with a port number on a TCP link to this machine.</summary>
    Private Shared Function Layer(Optional ByVal tcpPort As Integer = 0) As ApplicationLayer
        ' Gives the test thread a Windows Forms context, so callbacks posted to it run only while
        ' messages are pumped, as PumpUntil does with Application.DoEvents.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' Any positive port number chooses the socket link to loopback. Zero, the default, keeps
        ' the serial link on StandIn.PortName at 115200 baud.
        If tcpPort > 0 Then Return New ApplicationLayer With {.IsSocketLinked = True, .IpAddress = "127.0.0.1", .IpPort = tcpPort}
        Return New ApplicationLayer With {.PortName = StandIn.PortName, .BaudRate = 115200}
    End Function

    ''' <summary>Lets the layer's events in until the condition holds, for at most the given time.</summary>
    Private Shared Sub PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal milliseconds As Integer = 10000)
        ' The condition is checked before each pump, so this returns at once if it already holds.
        ' On timeout it returns quietly and leaves the caller's asserts to report the failure.
        Dim watch = Stopwatch.StartNew()
        Do Until condition() OrElse watch.ElapsedMilliseconds > milliseconds
            Application.DoEvents()
            ' The 10 ms sleep keeps the loop from spinning between pumps.
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Port 0 lets the system pick a free loopback port. The listener is stopped at once, so the
    ''' port is only known to be free, not held, when the caller binds to it.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = DirectCast(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    <Fact>
    Public Sub TheTcpLinkReadsTheUnit()
        Dim port = FreePort()
        ' The unit listens on the port named after tcp= in its argument, and the layer connects to
        ' the same port.
        Using unit As New StandIn("tcp=" & port)
            Dim link = Layer(port)
            Assert.True(link.Start())
            ' The values are asserted right after Stop with no pumping, so each SendOnce must have
            ' filled link.Data before it returns.
            link.SendOnce(Process.ReadCounter)
            link.SendOnce(Process.ReadCondition)
            link.SendOnce(Process.ReadCommunicationConfigFull)
            link.Stop()
            Assert.Equal("0123456789", link.Data.Counter.PumpSerialNumber)
            Assert.Equal("nEXT85H", link.Data.Condition.PumpModel.Text.Trim())
            ' Only the leading fields of the first port block are compared, laid out as BlockP089
            ' in ProgramTests, up to and including the RS485 ID 05.
            Assert.StartsWith("0A03001E0A0801000205", link.Data.CommunicationConfigFull.ReadString)
        End Using
    End Sub

    <Fact>
    Public Sub ATcpPortWhereNothingListensFailsTheOpen()
        Dim port = FreePort()
        Dim link = Layer(port)
        Dim watch = Stopwatch.StartNew()
        ' Nothing listens on the port, so the connect is refused. The time bound makes sure Start
        ' fails within five seconds rather than waiting out a long connect timeout.
        Assert.False(link.Start())
        Assert.InRange(watch.ElapsedMilliseconds, 0, 5000)

        ' The socket is opened on its own to show how the failure is reported: DeviceAccessFailed
        ' is raised and Message is left at FailureMessage.DeviceOpen.
        Dim socket As New Device.ObvatoSocket With {.IsAborted = False}
        Dim failed = False
        AddHandler socket.DeviceAccessFailed, Sub(s, e) failed = True
        Assert.False(socket.Open("127.0.0.1", port))
        Assert.True(failed)
        Assert.Equal(Device.FailureMessage.DeviceOpen, socket.Message)
    End Sub

    <Fact>
    Public Sub TheMeasurementLogCarriesThePolledValues()
        Using unit As New StandIn()
            Dim link = Layer()
            Assert.True(link.Start())
            ' The logger is handed the very blocks that the layer fills, so it reads each polled
            ' value from them.
            Dim logger As New Log.Measurement.Logging(False) With {.ModFonctWithWarning = link.Data.ModFonctWithWarning, .Measure89 = link.Data.Measure89}
            ' Both reads are marked repeated so they keep being polled; otherwise Measure89 would
            ' not complete the three times PumpUntil waits for.
            link.Data.ModFonctWithWarning.IsCommRepeated = True
            link.Data.Measure89.IsCommRepeated = True
            link.SetQueue(Process.ReadModFonctWithWarning)
            link.SetQueue(Process.ReadMeasure89)
            Dim updates = 0
            ' Each completed Measure89 read counts one update and tells the logger to write, which
            ' with IsCommSynchronized gives one line per update.
            AddHandler link.Data.Measure89.ReadProcessCompleted, Sub(s, e)
                                                                     updates += 1
                                                                     logger.DataUpdated()
                                                                 End Sub
            For i = 0 To logger.BaseConfig.ItemName.Length - 1
                logger.UserConfig.IsItemLogged(i) = True
            Next
            ' A line for each update of the measurements.
            logger.UserConfig.IsCommSynchronized = True
            logger.BaseConfig.StorageFolderPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
            Dim file = logger.Start()
            ' Three updates give the file its header lines and several data lines before the
            ' logger is stopped.
            PumpUntil(Function() updates >= 3)
            logger.Stop()
            link.Stop()

            ' ?10104 (330 characters) came in two frames, ETB then ETX.
            Dim names = IO.File.ReadAllLines(file)(1).Split(","c)
            Dim line = IO.File.ReadAllLines(file).Last.Split(","c)
            Assert.Equal(names.Length, line.Length)
            Assert.Equal("1", line(0))
            Assert.Equal("1000", line(Array.IndexOf(names, "MD Status 0 (Hex)")))
            Assert.Equal("240.0", line(Array.IndexOf(names, "Link Voltage")))
            Assert.Equal("2", line(Array.IndexOf(names, "Op Port")))
            ' Updated Count is only required to be nonzero, because how many updates reached the
            ' file depends on timing.
            Assert.NotEqual("0", line(Array.IndexOf(names, "Updated Count")))
        End Using
    End Sub

    <Fact>
    Public Sub AScriptsWritesReachTheUnitAndItsChecksReadThePolledMode()
        Using unit As New StandIn()
            Dim link = Layer()
            Assert.True(link.Start())
            Dim runner As New Sequence.Main
            With link.Data
                .ModFonctWithWarning.IsCommRepeated = True
                link.SetQueue(Process.ReadModFonctWithWarning)
                ' Every polled operation mode is passed to the runner, and the CHKPUMPST line
                ' compares against it.
                AddHandler .ModFonctWithWarning.ReadProcessCompleted, Sub(s, e) runner.SetPumpOpMode(.ModFonctWithWarning.PumpOperationMode.Signed)
                For Each block As Obvato.Protocol.Structure.Base In { .PumpOperationCommand, .SpeedSetPoint}
                    ' The runner waits for IsExternalProcessCompleted after a write request; a
                    ' finished write of either block sets it, so the script can go on to its next
                    ' line.
                    AddHandler block.WriteProcessCompleted, Sub(s, e) runner.IsExternalProcessCompleted = True
                Next
                Dim operate = Sub(command As Obvato.Protocol.Structure.PumpOperationCommand)
                                  ' Parameter 0 takes the command's numeric value two digits wide,
                                  ' and the write goes through the interrupt queue rather than the
                                  ' repeated polling queue.
                                  .PumpOperationCommand.SetWriteParameter(0, CInt(command), 2)
                                  link.SetInterruptQueue(Process.WritePumpOperationCommand)
                              End Sub
                AddHandler runner.WriteStartRequired, Sub(s, e) operate(Obvato.Protocol.Structure.PumpOperationCommand.Start)
                AddHandler runner.WriteStopRequired, Sub(s, e) operate(Obvato.Protocol.Structure.PumpOperationCommand.Stop)
                AddHandler runner.WriteSpeedSetPointRequired, Sub(s, e)
                                                                  ' The speed set point is written four hex digits
                                                                  ' wide, so 600 goes out as 0258.
                                                                  .SpeedSetPoint.SetWriteParameter(0, runner.SpeedSetPoint, 4)
                                                                  link.SetInterruptQueue(Process.WriteSpeedSetPoint)
                                                              End Sub
            End With
            ' The stop is written only when the polled mode says the pump accelerates.
            runner.Run({"SETSPD 600", "DO START", "SLEEP 1", "CHKPUMPST ACC DO STOP"})
            link.Stop()
            ' Commands are looked up by the unit's logged text. Exactly one speed write, s0258
            ' (0258 hex is the 600 of SETSPD 600), and one each of the two operation commands must
            ' have arrived.
            Assert.Single(unit.Commands(" s0258 -> #"))
            Assert.Single(unit.Commands(" $00 -> #"))
            Assert.Single(unit.Commands(" $01 -> #"))
        End Using
    End Sub

    <Fact>
    Public Sub AnEepromWordWrittenIsReadBackAtTheAddressOfItsName()
        ' Address 40 hex is the word LED_Speed_2, whose M3 address is C00040, as
        ' EepromWordIsFoundByItsAddress checks.
        Dim info = Eeprom.Item.GetItemInformation(&H40UI)
        Using unit As New StandIn()
            Dim link = Layer()
            ' Only the port is opened, with no Start; WriteEeprom and ReadEeprom are called
            ' directly and report success as a Boolean.
            Assert.True(link.PortOpen())
            With link.Data.EepromMap
                ' The address is eight hex digits, the size is two bytes written as two digits,
                ' and the data is two bytes written as four digits.
                .SetWriteParameter(Obvato.Protocol.Structure.Char.Memory.Parameter.Address, info.M3Address.ToString("X8"), 8)
                .SetWriteParameter(Obvato.Protocol.Structure.Char.Memory.Parameter.Size, "02", 2)
                .SetWriteParameter(Obvato.Protocol.Structure.Char.Memory.Parameter.Data, "1234", 4)
                Assert.True(link.WriteEeprom(link.Data.EepromMap))
                .SetReadParameter(Obvato.Protocol.Structure.Char.Memory.Parameter.Address, info.M3Address.ToString("X8"), 8)
                .SetReadParameter(Obvato.Protocol.Structure.Char.Memory.Parameter.Size, "02", 2)
                Assert.True(link.ReadEeprom(link.Data.EepromMap))
                ' The read reply carries the size 02 and the address 00C00040 ahead of the two
                ' data bytes written above, 1234.
                Assert.Equal("02" & "00C00040" & "1234", .ReadString)
            End With
            link.PortClose()
        End Using
    End Sub

    <Fact>
    Public Sub AmbRepliesAreParsedIntoTheirFieldsAndTheEchoBackRepeatsItself()
        Using unit As New StandIn()
            Dim link = Layer()
            Assert.True(link.Start())
            Dim positions = 0, scopeWrites = 0
            With link.Data.AmbHandle
                AddHandler .Position.ReadProcessCompleted, Sub(s, e) positions += 1
                AddHandler .ScopeSetting.WriteProcessCompleted, Sub(s, e) scopeWrites += 1
                ' Only the echo-back is repeated. The position read and the scope write are queued
                ' once, so each counter should reach exactly one.
                .EchoBack.IsCommRepeated = True
                link.SetQueue(Process.ReadAmbHandleEchoBack)
                link.SetQueue(Process.ReadAmbHandlePosition)
                link.SetQueue(Process.WriteAmbHandleScopeSetting)
                ' At least three @A20 commands show that the repeated request went out again and
                ' again, while the one-shot reads did not.
                PumpUntil(Function() positions = 1 AndAlso scopeWrites = 1 AndAlso unit.Commands(" @A20").Length >= 3)
                link.Stop()
                ' The position request, handle 21, was sent only once even though the echo-back
                ' kept being polled.
                Assert.Single(unit.Commands(" @A21"))
                Assert.Equal(1, scopeWrites)
                ' The unit's echo-back reply carries the words 1 to 18 in order.
                Assert.Equal(Enumerable.Range(1, 18).Select(Function(i) CShort(i)), .EchoBack.WordData)
                Assert.Equal("21", .Position.ReceivedHandle)
                Assert.Equal(CShort(1), .Position.Status0.Signed)
                Assert.Equal(CShort(2), .Position.Status1.Signed)
                Assert.InRange(.Position.PosXh.Signed, 3000S, 3900S)
                ' PosYh is checked as the negation of PosXh, which itself is only bounded to a
                ' range.
                Assert.Equal(-.Position.PosXh.Signed, .Position.PosYh.Signed)
                Assert.Equal(CShort(3000), .Position.PeakZ.Signed)

                ' A frame of another length leaves the fields as they were.
                Dim before = .Position.PosXh.Signed
                ' 78 zero characters are not the length of a position frame, so Set discards them.
                .Position.Set(New String("0"c, 78))
                Assert.Equal(before, .Position.PosXh.Signed)
            End With
        End Using
    End Sub

End Class
