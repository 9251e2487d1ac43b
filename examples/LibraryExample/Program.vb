' An example caller of the library (SelronexObvato.dll), for what the program does not reach. One
' switch a purpose; settings as name=value (port=/dev/ttyUSB9 baud=115200):
'   transfer m3 FILE [CONFIG]                      firmware transfer to an M3 unit (raw binary)
'   transfer c28 LOADER APPLICATION [CONFIG]       to a C28 motor driver (target=amb: AMB control)
'   transfer h8 FILE                               to an H8 unit (S-records)
'   tcp HOST PORT                                  the program's reads over a TCP link
'   log measurement|motordriver FOLDER SECONDS     a logger fed by the layer's polling
'   script FILE                                    the script runner driving the unit
'   memory eeprom|shared ADDRESS [VALUE]           a memory word (hex), with its name from the map
'   amb                                            the AMB handles: echo back, position, current, identification
'   config export|import                           the transfer path settings, through file dialogs
'   controls                                       the library's custom controls (seconds=N closes the form)
' CONFIG is a ConfigM3 or ConfigC28 XML file, as their SaveToXmlFile writes it.
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Selronex.Obvato
Imports Selronex.Obvato.Protocol
Imports Selronex.Obvato.Sw

Module Program
    ''' <summary>
    ''' These are defaults for settings that may be missing. "seconds" has no default, so Controls
    ''' closes the form by itself only when seconds=N is given.
    ''' </summary>
    Private ReadOnly _Settings As New Dictionary(Of String, String) From {{"port", "/dev/ttyUSB9"}, {"baud", "115200"}, {"target", "md"}}

    Function Main(args As String()) As Integer
        For Each a In args.Where(Function(x) x.Contains("="))
            ' The split is at the first '=', so a value may itself contain '='. When a key
            ' repeats, the last occurrence wins.
            _Settings(a.Substring(0, a.IndexOf("="c))) = a.Substring(a.IndexOf("="c) + 1)
        Next
        ' Positional words keep their order, so words(0) is the switch and later indexes are that
        ' switch's arguments.
        Dim words = args.Where(Function(x) Not x.Contains("=")).ToArray()
        ' The library's events come back to this thread while its waits pump messages.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' With no words, the empty string falls through to the usage text and exit code 2. Each
        ' handler's True or False becomes 0 or 1, and exceptions such as Open's IOException
        ' propagate out of Main.
        Select Case If(words.Length > 0, words(0), "")
            Case "transfer" : Return If(Transfer(words), 0, 1)
            Case "tcp" : Return If(Tcp(words), 0, 1)
            Case "log" : Return If(LogFile(words), 0, 1)
            Case "script" : Return If(Script(words), 0, 1)
            Case "memory" : Return If(Memory(words), 0, 1)
            Case "amb" : Return If(Amb(), 0, 1)
            Case "config" : Return If(ConfigFile(words), 0, 1)
            Case "controls" : Return If(Controls(), 0, 1)
        End Select
        Console.WriteLine("usage: LibraryExample transfer|tcp|log|script|memory|amb|config|controls ... [port=/dev/ttyUSB9]")
        Return 2
    End Function

    ''' <summary>The layer on the serial port, open; started, its worker runs what is queued.</summary>
    Private Function Open(start As Boolean) As ApplicationLayer
        Dim layer As New ApplicationLayer With {.PortName = _Settings("port"), .BaudRate = CInt(_Settings("baud"))}
        ' With start True, Start runs the layer's worker for the queued reads (LogFile and Script,
        ' which end with Stop). With False, only the port is opened for direct calls (Memory and
        ' Amb, which end with PortClose).
        If Not If(start, layer.Start(), layer.PortOpen()) Then Throw New IOException(_Settings("port") & ": " & layer.FailureMessage)
        Return layer
    End Function

    ''' <summary>Lets the layer's events in for a while.</summary>
    Private Sub Pump(milliseconds As Integer)
        Dim watch = Stopwatch.StartNew()
        ' DoEvents every 10 ms runs the callbacks that the WindowsFormsSynchronizationContext has
        ' posted to this thread, so the wait lasts at least the given milliseconds.
        Do While watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private Function Transfer(words As String()) As Boolean
        Dim message As String = Nothing
        Dim runner As TransBase
        ' Any kind other than m3 or c28 goes to H8. The optional CONFIG file is words(3) for m3
        ' and words(4) for c28.
        Select Case words(1)
            Case "m3"
                Dim m3 As New TransM3 With {.FilePath = words(2)}
                If words.Length > 3 AndAlso Not ConfigM3.LoadFromXmlFile(words(3), m3.Config, message) Then Console.WriteLine(message) : Return False
                runner = m3
            Case "c28"
                ' Only the exact value "amb" selects AmbControl. The default "md" or any other
                ' value selects MotorDriver.
                Dim c28 As New TransC28(If(_Settings("target") = "amb", TargetDevice.AmbControl, TargetDevice.MotorDriver)) With {.LoaderFilePath = words(2), .ApplicationFilePath = words(3)}
                If words.Length > 4 AndAlso Not ConfigC28.LoadFromXmlFile(words(4), c28.Config, message) Then Console.WriteLine(message) : Return False
                runner = c28
            Case Else
                runner = New H8.Transmission With {.FilePath = words(2)}
        End Select
        runner.PortName = _Settings("port")
        ' The lambdas capture runner, so each event prints the progress values current when it
        ' fires.
        AddHandler runner.ProcessChanged, Sub(s, e) Console.WriteLine("{0}/{1} {2}", runner.ProcessCount, runner.MaximumProcessNum, runner.ProcessInfo)
        AddHandler runner.TransferCountChanged, Sub(s, e) Console.WriteLine("  packet {0}/{1} {2}", runner.TransferPacketCount, runner.TransferPacketNum, runner.TransferPacketTime)
        AddHandler runner.ProcessFailed, Sub(s, e) Console.WriteLine("failed: {0}", runner.FailureMessage)
        Dim result = runner.Transfer()
        Console.WriteLine("transfer: {0}", If(result, "done", "failed"))
        Return result
    End Function

    Private Function Tcp(words As String()) As Boolean
        ' A socket link ignores the port and baud settings and uses host and port from the words
        ' instead.
        Dim layer As New ApplicationLayer With {.IsSocketLinked = True, .IpAddress = words(1), .IpPort = CInt(words(2))}
        If Not layer.Start() Then Console.WriteLine("cannot connect to {0}:{1}", words(1), words(2)) : Return False
        With layer.Data
            ' Each SendOnce is followed by a read of the block that process fills, so every line
            ' prints the reply to the command just sent.
            layer.SendOnce(Process.WriteTest)
            Console.WriteLine("test: {0}", .Test.Received)
            layer.SendOnce(Process.ReadCounter)
            Console.WriteLine("serial number: {0}", .Counter.PumpSerialNumber)
            layer.SendOnce(Process.ReadCondition)
            Console.WriteLine("model: {0}", .Condition.PumpModel.Text)
            layer.SendOnce(Process.ReadCommunicationConfigFull)
            Console.WriteLine("communication block: {0}", .CommunicationConfigFull.ReadString)
        End With
        layer.Stop()
        ' Only the last read's failure flag decides the result. Earlier reads print whatever they
        ' hold.
        Return Not layer.Data.CommunicationConfigFull.IsReadFailed
    End Function

    ''' <summary>
    ''' A logger fed by the layer's repeating reads: the measurement log reads the operation mode
    ''' (?m) and the measurements (?10104), the motor-driver log the driver's polling (?d).
    ''' </summary>
    Private Function NewLogger(kind As String, layer As ApplicationLayer) As Log.LogBase
        Dim result As Log.LogBase
        Dim blocks As [Structure].Base()
        If kind = "motordriver" Then
            result = New Log.MotorDriver.Logging With {.MdPolling = layer.Data.MdPolling}
            blocks = {layer.Data.MdPolling}
            ' Queue order sets the read order. The measurement log reads ModFonctWithWarning
            ' before Measure89 in each cycle.
            layer.SetQueue(Process.ReadMdPolling)
        Else
            result = New Log.Measurement.Logging(False) With {.ModFonctWithWarning = layer.Data.ModFonctWithWarning, .Measure89 = layer.Data.Measure89}
            blocks = {layer.Data.ModFonctWithWarning, layer.Data.Measure89}
            layer.SetQueue(Process.ReadModFonctWithWarning)
            layer.SetQueue(Process.ReadMeasure89)
        End If
        For Each block In blocks
            ' Marking every block as repeated keeps the worker re-reading them for as long as the
            ' layer runs.
            block.IsCommRepeated = True
        Next
        ' The handler hangs on the last queued block, so DataUpdated fires once per completed
        ' cycle, after all of the logger's sources have been refreshed.
        AddHandler blocks.Last.ReadProcessCompleted, Sub(s, e) result.DataUpdated()
        For i = 0 To result.BaseConfig.ItemName.Length - 1
            ' Every column that BaseConfig.ItemName names is selected, so the header and each line
            ' carry all of them.
            result.UserConfig.IsItemLogged(i) = True
        Next
        ' When IsCommSynchronized is off, Start uses Max(1, MinimumLogInterval) in seconds or
        ' minutes as the timer period. For example, with seconds and a minimum of 1 or less, a
        ' line is written every 1000 ms.
        result.UserConfig.IntervalPeriod = 1
        Return result
    End Function

    Private Function LogFile(words As String()) As Boolean
        Dim layer = Open(True)
        Dim logger = NewLogger(words(1), layer)
        ' The folder must be set before Start, which creates it and builds the timestamped file
        ' name inside it.
        logger.BaseConfig.StorageFolderPath = words(2)
        Dim file = logger.Start()
        Pump(CInt(words(3)) * 1000)
        ' The logger is stopped first, which disposes its writer, so the file can be read back
        ' below.
        logger.Stop()
        layer.Stop()
        Console.WriteLine(file)
        ' The lines are the title, the column names, the units, and then one line per write.
        For Each line In IO.File.ReadAllLines(file)
            Console.WriteLine(line)
        Next
        Return True
    End Function

    ''' <summary>
    ''' The script runner's writes go through the layer's interrupt queue, and each write's completion
    ''' lets the script go on; the polled mode and speed feed its CHK commands, and LOG START/STOP run
    ''' the measurement logger.
    ''' </summary>
    Private Function Script(words As String()) As Boolean
        Dim lines = IO.File.ReadAllLines(words(1))
        Dim layer = Open(True)
        Dim runner As New Sequence.Main
        ' NewLogger also queues the ModFonctWithWarning and Measure89 reads, and those same reads
        ' feed the runner's mode and speed below.
        Dim logger = NewLogger("measurement", layer)
        With layer.Data
            AddHandler .ModFonctWithWarning.ReadProcessCompleted, Sub(s, e) runner.SetPumpOpMode(.ModFonctWithWarning.PumpOperationMode.Signed)
            AddHandler .Measure89.ReadProcessCompleted, Sub(s, e) runner.SetSpeedHz(.Measure89.SvCurrentSpeed.Hz)
            For Each block As [Structure].Base In { .PumpOperationCommand, .SpeedSetPoint, .SecondSpeedOption, .SecondSpeedSelect}
                ' Each For Each iteration gets a fresh block variable, so each handler prints the
                ' block it was attached to. Setting IsExternalProcessCompleted lets the runner
                ' move past the write it was waiting on.
                AddHandler block.WriteProcessCompleted, Sub(s, e)
                                                            Console.WriteLine("  {0} -> {1}", block.Sent, block.Received)
                                                            runner.IsExternalProcessCompleted = True
                                                        End Sub
            Next
            Dim operate = Sub(command As [Structure].PumpOperationCommand)
                              ' The operation command is written as a two-character parameter. The
                              ' interrupt queue carries it alongside the repeating reads.
                              .PumpOperationCommand.SetWriteParameter(0, CInt(command), 2)
                              layer.SetInterruptQueue(Process.WritePumpOperationCommand)
                          End Sub
            Dim secondSpeed = Sub()
                                  ' Both second-speed events rewrite both parameters, set point
                                  ' and option flag (1 or 0), four characters each, so either
                                  ' change sends the full pair.
                                  .SecondSpeedOption.SetWriteParameter(0, runner.SecondSpeedSetPoint, 4)
                                  .SecondSpeedOption.SetWriteParameter(1, If(runner.SecondSpeedOption, 1, 0), 4)
                                  layer.SetInterruptQueue(Process.WriteSecondSpeedOption)
                              End Sub
            Dim selection = Sub(index As Global.Selronex.Obvato.Defined.SpeedSelectionIndex)
                                .SecondSpeedSelect.SetWriteParameterSpeedIndex(index)
                                layer.SetInterruptQueue(Process.WriteSecondSpeedSelect)
                            End Sub
            AddHandler runner.WriteStartRequired, Sub(s, e) operate([Structure].PumpOperationCommand.Start)
            AddHandler runner.WriteStopRequired, Sub(s, e) operate([Structure].PumpOperationCommand.Stop)
            AddHandler runner.WriteResetRequired, Sub(s, e) operate([Structure].PumpOperationCommand.Reset)
            AddHandler runner.WriteSpeedSetPointRequired, Sub(s, e)
                                                              .SpeedSetPoint.SetWriteParameter(0, runner.SpeedSetPoint, 4)
                                                              layer.SetInterruptQueue(Process.WriteSpeedSetPoint)
                                                          End Sub
            AddHandler runner.WriteSecondSpeedSetPointRequired, Sub(s, e) secondSpeed()
            AddHandler runner.WriteSecondSpeedOptionRequired, Sub(s, e) secondSpeed()
            AddHandler runner.WriteSecondSpeedSelectionRequired, Sub(s, e) selection(Global.Selronex.Obvato.Defined.SpeedSelectionIndex.SecondSpeed)
            AddHandler runner.WriteSecondSpeedNotSelectionRequired, Sub(s, e) selection(Global.Selronex.Obvato.Defined.SpeedSelectionIndex.OriginalSpeed)
        End With
        ' Start stops any running log first, so a second LOG START closes the current file and
        ' begins a new one.
        AddHandler runner.LogStartRequired, Sub(s, e) Console.WriteLine("  log: {0}", logger.Start())
        AddHandler runner.LogStopRequired, Sub(s, e) logger.Stop()
        AddHandler runner.IndexUpdated, Sub(s, e)
                                            ' The bounds check skips indexes below 0 or past the
                                            ' last line, which print nothing.
                                            If runner.Index >= 0 AndAlso runner.Index < lines.Length Then Console.WriteLine("{0}: {1}", runner.Index, lines(runner.Index))
                                        End Sub
        ' The first readings come in before the script starts.
        Pump(1000)
        runner.Run(lines)
        logger.Stop()
        layer.Stop()
        ' The values shown are those of the last reads that completed before Stop.
        Console.WriteLine("mode {0}, speed {1} Hz", layer.Data.ModFonctWithWarning.PumpOperationMode.Signed, layer.Data.Measure89.SvCurrentSpeed.Hz)
        Return True
    End Function

    Private Function Memory(words As String()) As Boolean
        ' Any word other than "eeprom" selects shared memory.
        Dim eeprom = words(1) = "eeprom"
        Dim address = Convert.ToUInt32(words(2), 16)
        ' The EEPROM map gives the word's address in the unit's memory.
        Dim info As Object = If(eeprom, CObj(Global.Selronex.Obvato.Eeprom.Item.GetItemInformation(address)), SharedMemory.Item.GetItemInformation(address))
        ' EEPROM addresses are map addresses translated through M3Address, while shared memory
        ' addresses are used as given. Both are formatted as eight hex digits, for example 1F
        ' becomes 0000001F. info is Object, so Name, Unit and the other members are bound late.
        Dim unitAddress = CUInt(If(eeprom, info.M3Address, address)).ToString("X8")
        Dim layer = Open(False)
        Dim block = If(eeprom, layer.Data.EepromMap, layer.Data.SharedMemory)
        With block
            If words.Length > 3 Then
                .SetWriteParameter([Structure].Char.Memory.Parameter.Address, unitAddress, 8)
                .SetWriteParameter([Structure].Char.Memory.Parameter.Size, "02", 2)
                ' The size "02" and four hex data characters write one 16-bit word.
                .SetWriteParameter([Structure].Char.Memory.Parameter.Data, words(3), 4)
                Dim written = If(eeprom, layer.WriteEeprom(block), layer.WriteSharedMemory(block))
                Console.WriteLine("write {0}: {1}", .Sent, If(written, "done", "failed"))
            End If
            ' The read parameters are set after any write, so the read-back shows the value just
            ' written.
            .SetReadParameter([Structure].Char.Memory.Parameter.Address, unitAddress, 8)
            .SetReadParameter([Structure].Char.Memory.Parameter.Size, "02", 2)
            Dim read = If(eeprom, layer.ReadEeprom(block), layer.ReadSharedMemory(block))
            ' The port is closed before the result is checked, so it closes on both the failure
            ' and the success path.
            layer.PortClose()
            If Not read Then Console.WriteLine("read {0}: failed", .Sent) : Return False
            ' Memory.SetReadAnswer leaves the echoed size (2 characters) and address (8) at the
            ' start of ReadString, so the word begins at index 10. For example, "020000001F1A2B"
            ' gives "1A2B", which is 6699.
            Dim word = .ReadString.Substring(10, 4)
            Console.WriteLine("{0} {1} = 0x{2} ({3}) {4}, range {5} to {6}", unitAddress, info.Name, word, Convert.ToInt32(word, 16), info.Unit, info.Minimum, info.Maximum)
        End With
        Return True
    End Function

    Private Function Amb() As Boolean
        Dim layer = Open(False)
        With layer.Data.AmbHandle
            layer.SendOnce(Process.ReadAmbHandleEchoBack)
            Console.WriteLine("echo back {0}: {1}", .EchoBack.ReceivedHandle, String.Join(" ", .EchoBack.WordData))
            layer.SendOnce(Process.ReadAmbHandlePosition)
            Console.WriteLine("position Xh {0}, Yh {1}, Xb {2}, Yb {3}, Z {4} um; peak Xh {5} um; vibration H {6}, angle H {7}", .Position.PosXh.SignedConverted, .Position.PosYh.SignedConverted,
                              .Position.PosXb.SignedConverted, .Position.PosYb.SignedConverted, .Position.PosZ.SignedConverted, .Position.PeakXh.SignedConverted, .Position.VibrationH, .Position.AngleH)
            layer.SendOnce(Process.ReadAmbHandleCurrent)
            Console.WriteLine("current Xh+ {0}, Xh- {1}, Z+ {2} A; speed {3}; voltage {4}", .Current.PlusXh.SignedConverted, .Current.MinusXh.SignedConverted, .Current.PlusZ.SignedConverted,
                              .Current.Speed.SignedConverted, .Current.Voltage.SignedConverted)
            For Each type In [Enum].GetValues(GetType([Structure].AmbHandle.Identification.Type))
                ' Before each read, the parameter is set to the enum member's integer as a decimal
                ' string, and every member of the enum is read in turn.
                .Identification.ReadParameter = CInt(type).ToString()
                layer.SendOnce(Process.ReadAmbHandleIdentification)
                Console.WriteLine("identification {0}: pump {1}, ""{2}""", type, .Identification.PumpId.Signed, .Identification.Contents(type))
            Next
        End With
        layer.PortClose()
        Return True
    End Function

    ''' <summary>
    ''' export saves the transfer paths (any PathSv=..., PathMdLd=... settings given) to their file and
    ''' copies it where the save dialog says; import copies the file the open dialog picks over it.
    ''' </summary>
    Private Function ConfigFile(words As String()) As Boolean
        Dim message As String = Nothing
        Directory.CreateDirectory(Sw.Defined.PathConfigFolder)
        ' The existing file is loaded first, so paths not given as settings keep their stored
        ' values when export saves.
        If IO.File.Exists(Sw.Defined.PathFile) Then ConfigPath.LoadFromXmlFile(Sw.Defined.PathFile, message)
        Dim done As Boolean
        If words(1) = "export" Then
            ' Only keys that match a ConfigPath property name (GetProperty with default,
            ' case-sensitive lookup) are assigned, through CallByName on Instance.
            For Each setting In _Settings.Where(Function(x) GetType(ConfigPath).GetProperty(x.Key) IsNot Nothing)
                CallByName(ConfigPath.Instance, setting.Key, CallType.Let, setting.Value)
            Next
            ConfigPath.SaveToXmlFile(Sw.Defined.PathFile, message)
            done = New Config.Process().ExportConfig(message)
        Else
            ' AndAlso reloads the file only when ImportConfig returned True.
            done = New Config.Process().ImportConfig(message) AndAlso ConfigPath.LoadFromXmlFile(Sw.Defined.PathFile, message)
        End If
        ' The outcome is "done" only when the call succeeded with no message. Otherwise the
        ' message is printed, or "cancelled" when there is none.
        Console.WriteLine("{0}: {1}", words(1), If(done AndAlso message Is Nothing, "done", If(message, "cancelled")))
        With ConfigPath.Instance
            Console.WriteLine("PathSv={0} PathMdLd={1} PathMdAp={2} PathDpLd={3} PathDpAp={4} PathDtAp={5}", .PathSv, .PathMdLd, .PathMdAp, .PathDpLd, .PathDpAp, .PathDtAp)
        End With
        Return done AndAlso message Is Nothing
    End Function

    Private Function Controls() As Boolean
        Dim form As New Form With {.Text = "Library controls", .Width = 320, .Height = 160}
        Dim number As New CustomControl.HexNumericUpdown With {.Maximum = Short.MaxValue, .Value = &H1A2B, .Left = 10, .Top = 10}
        Dim rates As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Left = 10, .Top = 45, .Width = 200}
        rates.Items.AddRange({New CustomControl.ComboBoxItem("9600 bps", "3"), New CustomControl.ComboBoxItem("38.4k bps", "7"), New CustomControl.ComboBoxItem("115.2k bps", "A")})
        ' Index 2 is chosen before the handler is attached, so no event fires. The label is filled
        ' by the explicit update call further down.
        rates.SelectedIndex = 2
        Dim shown As New Label With {.Left = 10, .Top = 80, .Width = 290}
        Dim update = Sub() shown.Text = String.Format("{0} = {1}; {2}, data {3}", number.Text, number.Value, rates.Text, DirectCast(rates.SelectedItem, CustomControl.ComboBoxItem).Data)
        ' BeginInvoke posts update to run on the form's thread after ValueChanged has returned,
        ' rather than inside it.
        AddHandler number.ValueChanged, Sub(s, e) form.BeginInvoke(update)
        AddHandler rates.SelectedIndexChanged, Sub(s, e) update()
        form.Controls.AddRange({number, rates, shown})
        update()
        If _Settings.ContainsKey("seconds") Then
            ' A Windows Forms timer ticks on the form's thread. Closing the form ends
            ' Application.Run.
            Dim timer As New Windows.Forms.Timer With {.Interval = CInt(_Settings("seconds")) * 1000, .Enabled = True}
            AddHandler timer.Tick, Sub(s, e) form.Close()
        End If
        Application.Run(form)
        ' Application.Run returns only after the form closes, so this prints the label's final
        ' text.
        Console.WriteLine(shown.Text)
        Return True
    End Function
End Module
