Imports System.Reflection
Imports System.Windows.Forms
Imports Selronex.Obvato.Tool.CommConf

Public Class ProgramTests

    ' DriverConfig 0A, PortConfig 03, timeout 30, 115.2k, 8 bits, 1 stop bit, no parity,
    ' RS485 single, RS485 ID 5, terminator off, Profibus address 7, reserved.
    Private Const BlockP089 As String = "0A03001E0A0801000105000700000000"

    <Fact>
    Public Sub ValueParsesBothReplyFormsAndBuildsThemBack()
        Dim full As New Value With {.CommType = CommType.P089}
        ' Indexing Value with a comm type gives its port count: 4 for P089, matching the four
        ' blocks of the received data.
        For i As Integer = 0 To full(CommType.P089) - 1
            Assert.True(full.COM(i).SetReceivedDataTypeP089(BlockP089))
        Next
        With full.COM(3)
            Assert.Equal("115.2k", .BaudRate.ConvertedText)
            Assert.Equal("8", .DataLength.ConvertedText)
            Assert.Equal("None", .Parity.ConvertedText)
            Assert.Equal("RS485 Single", .DriverType.ConvertedText)
            Assert.Equal(CShort(30), .Timeout.Signed)
            Assert.Equal(CByte(7), .ProfibusAddress.Unsigned)
            Assert.True(.IsPortAvailable AndAlso .IsRs485IdAvailable AndAlso .IsTerminatorAvailable)
        End With
        ' The received data is the four 32-digit blocks joined in port order.
        Assert.Equal(String.Concat(Enumerable.Repeat(BlockP089, 4)), full.CommConfigReceivedData)
        ' A deep copy, so editing edit leaves full as it was, as the check on full's COM(2) RS485
        ' ID below shows.
        Dim edit = Obvato.Common.Function.CloneDeep(full)
        ' Before any edit, the write data equals what was received.
        Assert.Equal(full.CommConfigReceivedData, edit.CommConfigWriteData)
        edit.COM(2).Rs485Id.Set("06", True)
        ' The RS485 ID is the tenth byte of the block, hex digits 18 and 19, so only that 05
        ' changes to 06.
        Assert.Equal(BlockP089.Substring(0, 18) & "06" & BlockP089.Substring(20), edit.COM(2).WriteDataTypeP089)
        Assert.Equal(CByte(5), full.COM(2).Rs485Id.Unsigned)
        ' A block shorter than 32 digits is rejected.
        Assert.False(full.COM(0).SetReceivedDataTypeP089("0A03"))

        Dim dual As New Value With {.CommType = CommType.P063}
        dual.COM(0).DriverConfig.Set(CByte(&HA))
        ' The P063 data begins with COM(0)'s timeout, set here as 000A, followed by both 24-digit
        ' port replies.
        dual.COM(0).Timeout.Set("000A", True)
        ' The last byte of each reply's final eight digits is the RS485 ID: 11 hex gives 17.
        Assert.True(dual.COM(0).SetReceivedDataTypeP063("0007000800010002" & "00000011"))
        Assert.True(dual.COM(1).SetReceivedDataTypeP063("000A000700020001" & "00000001"))
        Assert.Equal("38.4k", dual.COM(0).BaudRate.ConvertedText)
        Assert.Equal("Odd", dual.COM(0).Parity.ConvertedText)
        Assert.Equal(CByte(17), dual.COM(0).Rs485Id.Unsigned)
        Assert.Equal("RS232/RS485 Single", dual.COM(0).DriverType.ConvertedText)
        Assert.Equal("000A" & "0007000800010002" & "00000011" & "000A000700020001" & "00000001", dual.CommConfigReceivedData)
        Assert.Equal(dual.CommConfigReceivedData, dual.CommConfigWriteData)
        ' A reply shorter than 24 digits is rejected.
        Assert.False(dual.COM(1).SetReceivedDataTypeP063("000A"))
        Assert.Equal(2, dual(CommType.P063))
        ' NA has no ports.
        Assert.Equal(0, dual(CommType.NA))
    End Sub

    ''' <summary>
    ''' Reads a private instance field by name through reflection, so renaming that field breaks the
    ''' callers.
    ''' </summary>
    Friend Shared Function Field(Of T)(ByVal target As Object, ByVal name As String) As T
        Return DirectCast(target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target), T)
    End Function

    <Fact>
    Public Sub DefaultSetsTheFormsValuesAndLeavesAnUnavailablePort()
        Using form As New frm89CommConfMain
            form.Show()
            ' The form's private _Tool holds the Current and Edit values that the Default button
            ' works on.
            Dim tool = Field(Of Tool)(form, "_Tool")
            tool.Current.CommType = CommType.P089
            With tool.Edit
                .OperationInputPort.Set("05", True)
                .COM(0).PortConfig.Set(CByte(3))
                .COM(0).DriverConfig.Set(CByte(&HC))
                .COM(0).BaudRate.Set("0A", True)
                .COM(0).Rs485Id.Set("09", True)
                .COM(0).Terminator.Set("01", True)
                .COM(0).Timeout.Set("001E", True)
                ' COM(1) is given PortConfig 0; its baud rate 0A must be left as it is after the
                ' defaults are applied.
                .COM(1).PortConfig.Set(CByte(0))
                .COM(1).BaudRate.Set("0A", True)
            End With
            ' The button is enabled by hand because PerformClick does nothing on a disabled
            ' button.
            form.btnDefault.Enabled = True
            form.btnDefault.PerformClick()

            With tool.Edit
                Assert.Equal("01", .OperationInputPort.Hex)
                Assert.Equal("0000", .COM(0).Timeout.Hex)
                Assert.Equal("00", .COM(0).ProfibusAddress.Hex)
                Assert.Equal("03", .COM(0).BaudRate.Hex)
                Assert.Equal("08", .COM(0).DataLength.Hex)
                Assert.Equal("01", .COM(0).StopBit.Hex)
                Assert.Equal("00", .COM(0).Parity.Hex)
                ' Bit 2 is the lowest bit of DriverConfig 0C: RS485 Single, code 1.
                Assert.Equal("01", .COM(0).DriverType.Hex)
                Assert.Equal("01", .COM(0).Rs485Id.Hex)
                Assert.Equal("00", .COM(0).Terminator.Hex)
                Assert.Equal("0A", .COM(1).BaudRate.Hex)
            End With
            form.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Opens About, presses Ctrl+Shift+Z and types the code into the input box that follows, then
    ''' presses OK; returns the dialog's result and the version it showed.
    ''' </summary>
    Private Shared Function RunAbout(ByVal code As String, ByRef version As String) As DialogResult
        Dim about As New frm89CommConfAbout
        Dim shownVersion As String = Nothing
        ' The press timer acts once About is shown, and the type timer answers the input box that
        ' the hidden key opens.
        Dim press As New Timer With {.Interval = 200}
        Dim type As New Timer With {.Interval = 200}
        AddHandler type.Tick, Sub()
                                  ' Any open form other than About is taken as the input box; its
                                  ' only text box gets the code, and its AcceptButton confirms it.
                                  For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                      If f IsNot about Then
                                          type.Stop()
                                          f.Controls.OfType(Of TextBox)().Single().Text = code
                                          f.AcceptButton.PerformClick()
                                      End If
                                  Next
                              End Sub
        ' Runs inside ShowDialog's loop: it reads the version, raises the hidden key through the
        ' private KeyDown handler when a code is given, and then presses Quit.
        AddHandler press.Tick, Sub()
                                   press.Stop()
                                   shownVersion = about.lblVersion.Text
                                   If code IsNot Nothing Then
                                       type.Start()
                                       ' The type timer is started before this call so that its
                                       ' ticks are already running when the handler shows the
                                       ' input box.
                                       about.GetType().GetMethod("frm89CommConfAbout_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance) _
                                           .Invoke(about, New Object() {about, New KeyEventArgs(Keys.Z Or Keys.Control Or Keys.Shift)})
                                   End If
                                   ' Quit closes About, so ShowDialog returns with the result set
                                   ' by whatever code was entered.
                                   about.btnQuit.PerformClick()
                               End Sub
        press.Start()
        version = Nothing
        Dim result = about.ShowDialog()
        ' The timers are disposed only after the dialog has closed, because their ticks run inside
        ' it.
        press.Dispose()
        type.Dispose()
        version = shownVersion
        Return result
    End Function

    <Fact>
    Public Sub AboutShowsTheVersionAndTheHiddenCodesSetItsMode()
        Dim version As String = Nothing
        ' Without a code the dialog ends with No. Code d gives Yes, S gives Retry, and the unknown
        ' x falls back to No.
        Assert.Equal(DialogResult.No, RunAbout(Nothing, version))
        Assert.Equal(Obvato.Common.Application.Version(False, "Version"), version)
        Assert.StartsWith("Version ", version)
        Assert.Equal(DialogResult.Yes, RunAbout("d", version))
        Assert.Equal(DialogResult.Retry, RunAbout("S", version))
        Assert.Equal(DialogResult.No, RunAbout("x", version))
    End Sub

End Class
