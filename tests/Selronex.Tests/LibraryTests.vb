Imports Selronex.Obvato

Public Class LibraryTests

    <Fact>
    Public Sub ScriptRunnerRunsALoopAndRaisesItsEventsInOrder()
        Dim runner As New Sequence.Main
        Dim events As New List(Of String)
        ' Setting IsExternalProcessCompleted reports the start as finished, so the runner can move
        ' to the next line.
        AddHandler runner.WriteStartRequired, Sub(s, e)
                                                   ' Adds are locked so the list stays consistent
                                                   ' whichever thread the runner raises its events on.
                                                   SyncLock events
                                                       events.Add("start")
                                                   End SyncLock
                                                   runner.IsExternalProcessCompleted = True
                                               End Sub
        AddHandler runner.LogStartRequired, Sub(s, e)
                                                 SyncLock events
                                                     events.Add("log")
                                                 End SyncLock
                                             End Sub

        ' Trace: LOOP 2 runs DO START twice and LOOP END closes the loop. The line starting with a
        ' colon is skipped as a comment, and LOG START raises one log event, giving start, start,
        ' log.
        runner.Run(New String() {"LOOP 2", "DO START", "LOOP END", ": comment", "LOG START"})

        Assert.Equal(New String() {"start", "start", "log"}, events.ToArray())
        ' Index is zero based, so 4 is the fifth and last line, LOG START.
        Assert.Equal(4, runner.Index)

        ' A line without its argument does nothing, and a SKIP past the last line ends the run there.
        events.Clear()
        ' DO has no argument and raises nothing, and LOG START logs. SKIP 5 at index 2 jumps to 2
        ' + 5 = 7, beyond the last index 2, so the run stops with Index 7.
        runner.Run(New String() {"DO", "LOG START", "SKIP 5"})
        Assert.Equal(New String() {"log"}, events.ToArray())
        Assert.Equal(7, runner.Index)
    End Sub

    <Fact>
    Public Sub EepromWordIsFoundByItsAddress()
        Dim info = Eeprom.Item.GetItemInformation(&H40UI)
        Assert.Equal("LED_Speed_2", info.Name)
        Assert.Equal("(Hz)", info.Unit)
        Assert.Equal(0, info.Minimum)
        Assert.Equal(65535, info.Maximum)
        Assert.Equal(&H40UI, info.EepromAddress)
        Assert.Equal(&HC00040UI, info.M3Address)

        ' An address beyond the map, 2000 hex, is named Unidentified rather than raising an error.
        Assert.Equal("Unidentified", Eeprom.Item.GetItemInformation(&H2000UI).Name)
        ' An odd address names no word.
        Assert.Equal("Unidentified", Eeprom.Item.GetItemInformation(&H41UI).Name)
    End Sub

    <Fact>
    Public Sub ValueItemsSetFromHexGiveTheShownValues()
        ' The constructor's 10 is the divisor behind SignedDivided: -10 / 10 gives -1.0.
        Dim word As New Item.Int16Item(10)
        ' True marks the text as hex; the lowercase input comes back uppercase in Hex.
        word.Set("fff6", True)
        Assert.Equal("FFF6", word.Hex)
        Assert.Equal("0xFFF6", word.HexWith0x)
        ' FFF6 is -10 read as a two's-complement Int16 and 65526 read unsigned.
        Assert.Equal(CShort(-10), word.Signed)
        Assert.Equal(CUShort(65526), word.Unsigned)
        Assert.Equal(-1.0, word.SignedDivided)
        Assert.Equal("1111 1111 1111 0110", word.BinWithSpace)

        ' An unsigned value past 32767 is scaled as it is.
        Dim scaled As New Item.RequiredFullScaleValueItem(2)
        ' BFFF is 49151, above 32767, and is still scaled as a positive value. With full scale 100
        ' and the constructor's divisor 2 that gives 49151 * 100 / 32767 / 2, about 75.00.
        scaled.Set("BFFF", CShort(100))
        ' Compared to nine decimal places, since the expected value is a floating-point quotient.
        Assert.Equal(49151 * 100.0 / 32767 / 2, scaled.UnsignedDivided, 9)

        ' The port configuration decodes a driver type code to the driver type's name.
        Assert.Equal("RS485 Multi", Defined.ComPortConfig.Decode("2"))

        Dim value As New Item.ByteItem
        ' A single hex digit is padded to two, so 3 shows as 03.
        value.Set("3", True)
        Assert.Equal("03", value.Hex)
        value.Set("FE", True)
        ' FE is -2 read as a signed byte and 254 read unsigned.
        Assert.Equal(CSByte(-2), value.Signed)
        Assert.Equal(CByte(254), value.Unsigned)
        ' A Byte passed directly needs no hex flag; 9 shows as 09.
        value.Set(CByte(9))
        Assert.Equal("09", value.Hex)
    End Sub

End Class

Public Class H8TransferTests

    ''' <summary>CRC-16 with the reflected polynomial A001 and start value FFFF, bit by bit.</summary>
    Friend Shared Function Crc16(ByVal data As IEnumerable(Of Byte)) As Integer
        ' Reflected CRC: each step shifts right and XORs with A001 when the dropped low bit was 1.
        ' There is no final XOR, so the result stays within 0 to FFFF; over ASCII 123456789 it is
        ' the well-known check value 4B37.
        Dim crc As Integer = &HFFFF
        For Each b In data
            crc = crc Xor b
            For bit As Integer = 0 To 7
                crc = If((crc And 1) = 1, (crc >> 1) Xor &HA001, crc >> 1)
            Next
        Next
        Return crc
    End Function

    ''' <summary>
    ''' An S-record file with one S1 record: "123456789" at 8010, after the 16 header bytes that the
    ''' CRC leaves out.
    ''' </summary>
    Friend Shared Function SRecordFile(ByVal ascii As Byte()) As String
        ' The count byte covers the two address bytes, the data and the checksum: 3 + 9 = 12, or
        ' 0C, for nine data bytes at address 8010.
        Dim record As New List(Of Byte) From {CByte(3 + ascii.Length), &H80, &H10}
        record.AddRange(ascii)
        ' The S-record checksum is the one's complement of the low byte of the sum of the count,
        ' address and data bytes.
        record.Add(CByte(&HFF - (record.Sum(Function(x) CInt(x)) And &HFF)))
        Dim file = Path.GetTempFileName()
        ' The S0 header and S9 end records frame the single S1 record. Their FC is the same
        ' checksum rule applied to 03 + 00 + 00.
        IO.File.WriteAllLines(file, {"S0030000FC", "S1" & String.Concat(record.Select(Function(x) x.ToString("X2"))), "S9030000FC"})
        Return file
    End Function

    <Fact>
    Public Sub ImageAndBlocksGetTheirCrc16()
        Dim ascii = System.Text.Encoding.ASCII.GetBytes("123456789")
        Assert.Equal(&H4B37, Crc16(ascii))
        Dim file = SRecordFile(ascii)

        Dim transfer As New Obvato.Sw.H8.Transmission
        ' Process_DecodeFile, _FlashData and _TransData are private and are reached by name
        ' through reflection, so renaming any of them breaks this test.
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Assert.True(CBool(GetType(Obvato.Sw.H8.Transmission).GetMethod("Process_DecodeFile", flags).Invoke(transfer, {file})))
        Dim image = DirectCast(GetType(Obvato.Sw.H8.Transmission).GetField("_FlashData", flags).GetValue(transfer), Obvato.Sw.H8.FlashData)
        Dim blocks = DirectCast(GetType(Obvato.Sw.H8.Transmission).GetField("_TransData", flags).GetValue(transfer), List(Of Byte()))

        ' The range is made even: the nine bytes and the FF after them. Low byte first.
        Dim imageCrc = Crc16(ascii.Concat({CByte(&HFF)}))
        ' The image CRC is stored low byte first in the first two bytes of the flash image.
        Assert.Equal(CByte(imageCrc And &HFF), image(0))
        Assert.Equal(CByte(imageCrc >> 8), image(1))
        ' The decoded image fits in a single transfer block.
        Assert.Equal(1, blocks.Count)
        ' Each block carries its own CRC over its first 524 bytes, stored low byte first at 524
        ' and 525; byte 10 repeats the image CRC's low byte.
        Dim blockCrc = Crc16(blocks(0).Take(524))
        Assert.Equal(CByte(blockCrc And &HFF), blocks(0)(524))
        Assert.Equal(CByte(blockCrc >> 8), blocks(0)(525))
        Assert.Equal(CByte(imageCrc And &HFF), blocks(0)(10))
    End Sub

End Class

''' <summary>The transfer path settings through the file dialogs, and the custom controls.</summary>
Public Class LibraryFormsTests

    ''' <summary>
    ''' Answers the next file dialog with a file name: under Mono it is a form of its own, with a
    ''' combo box for the name and a button that confirms it.
    ''' </summary>
    Private Shared Sub Answer(ByVal fileName As String)
        ' ShowDialog blocks the caller, so a timer whose ticks run inside the dialog's message
        ' loop answers it, trying every 200 ms.
        Dim timer As New Windows.Forms.Timer With {.Interval = 200, .Enabled = True}
        AddHandler timer.Tick, Sub(s, e)
                                   ' The last open modal form is taken as the dialog; if none is
                                   ' up yet the tick returns and the timer tries again.
                                   Dim dialog = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).LastOrDefault(Function(f) f.Modal)
                                   If dialog Is Nothing Then Return
                                   ' Stopping first keeps later ticks from answering a second
                                   ' dialog.
                                   timer.Stop()
                                   Dim controls = All(dialog)
                                   ' The editable combo box, with DropDown style, takes the name,
                                   ' and the confirming button is found by a caption containing
                                   ' Save or Open.
                                   controls.OfType(Of Windows.Forms.ComboBox).First(Function(c) c.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDown).Text = fileName
                                   controls.OfType(Of Windows.Forms.Button).First(Function(b) b.Text.Contains("Save") OrElse b.Text.Contains("Open")).PerformClick()
                               End Sub
    End Sub

    Private Shared Function All(ByVal parent As Windows.Forms.Control) As IEnumerable(Of Windows.Forms.Control)
        ' Depth-first walk that yields each control followed by all of its descendants.
        Return parent.Controls.Cast(Of Windows.Forms.Control).SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    <Fact>
    Public Sub TheTransferPathsGoOutAndComeBackThroughTheFileDialogs()
        ' Gives the test thread a Windows Forms context, as the layer tests do, before the dialogs
        ' are shown.
        Threading.SynchronizationContext.SetSynchronizationContext(New Windows.Forms.WindowsFormsSynchronizationContext())
        Dim copy = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".config")
        ' The config folder must exist before ConfigPath can save its file into it.
        Directory.CreateDirectory(Obvato.Sw.Defined.PathConfigFolder)
        Obvato.Sw.ConfigPath.Instance.PathSv = "/tmp/sv.bin"
        Assert.True(Obvato.Sw.ConfigPath.SaveToXmlFile(Obvato.Sw.Defined.PathFile))
        Dim message As String = Nothing
        ' The answer is armed before the call, since ExportConfig shows its dialog and blocks
        ' until it closes.
        Answer(copy)
        Assert.True(New Obvato.Config.Process().ExportConfig(message))
        ' A null message means the export reported no error.
        Assert.Null(message)

        ' The saved path is changed after the export, so only a working import can bring
        ' /tmp/sv.bin back from the copy.
        Obvato.Sw.ConfigPath.Instance.PathSv = "/tmp/other.bin"
        Assert.True(Obvato.Sw.ConfigPath.SaveToXmlFile(Obvato.Sw.Defined.PathFile))
        Answer(copy)
        Assert.True(New Obvato.Config.Process().ImportConfig(message))
        Assert.Null(message)
        ' Reloading from disk shows the import reached the saved file and not only the in-memory
        ' instance.
        Assert.True(Obvato.Sw.ConfigPath.LoadFromXmlFile(Obvato.Sw.Defined.PathFile))
        Assert.Equal("/tmp/sv.bin", Obvato.Sw.ConfigPath.Instance.PathSv)
    End Sub

    <Fact>
    Public Sub TheHexUpDownShowsAndTakesHex()
        Using form As New Windows.Forms.Form, number As New Obvato.CustomControl.HexNumericUpdown With {.Maximum = Short.MaxValue}
            form.Controls.Add(number)
            form.Show()
            number.Value = &H1A2B
            Assert.Equal("1A2B", number.Text)
            ' TextNumber sets how many digits are shown; 8 pads 1A2B to 00001A2B.
            number.TextNumber = 8
            Assert.Equal("00001A2B", number.Text)
            ' Typed text is read as hex, so 7f becomes 127 and is shown again with eight digits.
            number.Text = "7f"
            Assert.Equal(127D, number.Value)
            Assert.Equal("0000007F", number.Text)
        End Using
    End Sub

End Class
