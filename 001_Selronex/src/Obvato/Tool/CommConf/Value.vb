Imports System.Text
Imports Selronex.Obvato.Defined
Imports Selronex.Obvato.Item

Namespace Obvato.Tool.CommConf
	''' <summary>
	''' The communication settings of one controller: what was read (Tool.Current) or what is to be
	''' written (Tool.Edit). Serializable, so Tool can copy it with CloneDeep.
	''' </summary>
	<Serializable()> _
	Friend Class Value
		Friend CommType As CommType
		Friend PumpModel As String = String.Empty
		Friend PumpSerialNumber As String = String.Empty
		Friend OperationInputPort As New ByteItem(1)
		''' <summary>
		''' One entry per serial port: P089 units use all four, P063 units the first two.
		''' </summary>
		Friend COM() As Port = {New Port, New Port, New Port, New Port}

		''' <summary>
		''' The number of ports that a controller of the given type carries.
		''' </summary>
		Default Friend ReadOnly Property Item(ByVal Type As CommType) As Integer
			Get
				Select Case Type
					Case CommType.P089 : Return 4
					Case CommType.P063 : Return 2
					Case Else : Return 0
				End Select
			End Get
		End Property

		''' <summary>
		''' The port blocks as they were received; for P063 the shared timeout comes first.
		''' </summary>
		Friend ReadOnly Property CommConfigReceivedData() As String
			Get
				Return Blocks(Function(x) x.Received)
			End Get
		End Property

		''' <summary>
		''' The same blocks built from the values, as they would be written.
		''' </summary>
		Friend ReadOnly Property CommConfigWriteData() As String
			Get
				Return Blocks(Function(x) If(CommType = CommType.P063, x.WriteDataTypeP063, x.WriteDataTypeP089))
			End Get
		End Property

		Private Function Blocks(ByVal Block As Func(Of Port, String)) As String
			Dim s As New StringBuilder
			If CommType = CommType.P063 Then s.Append(COM(0).Timeout.Hex)
			For i As Integer = 0 To Me(CommType) - 1
				s.Append(Block(COM(i)))
			Next
			Return s.ToString
		End Function

		''' <summary>
		''' One serial port of the controller.
		''' </summary>
		<Serializable()> _
		Friend Class Port
			Friend Received As String = String.Empty
			Friend DriverConfig As New ByteItem(1)
			Friend PortConfig As New ByteItem(1)
			Friend Timeout As New Int16Item(1)
			Friend ProfibusAddress As New ByteItem(1)
			Friend BaudRate As New ByteItem(1)
			Friend DataLength As New ByteItem(1)
			Friend StopBit As New ByteItem(1)
			Friend Parity As New ByteItem(1)
			Friend DriverType As New ByteItem(1)
			Friend Rs485Id As New ByteItem(1)
			Friend Terminator As New ByteItem(1)
			Private _Reserved As String = "00000000"

			Friend ReadOnly Property IsPortAvailable() As Boolean
				Get
					Return PortConfig.Unsigned <> 0
				End Get
			End Property

			Friend ReadOnly Property IsRs485IdAvailable() As Boolean
				Get
					Return ((PortConfig.Unsigned >> ComPortConfigIndex.Rs485IdAvailable) And 1) = 1
				End Get
			End Property

			Friend ReadOnly Property IsTerminatorAvailable() As Boolean
				Get
					Return ((PortConfig.Unsigned >> ComPortConfigIndex.TreminatorAvailable) And 1) = 1
				End Get
			End Property

			''' <summary>
			''' Takes one 32-character block of the full reply (?70015), parsed as
			''' Protocol.Structure.ComPortConfigFull parses it.
			''' </summary>
			Friend Function SetReceivedDataTypeP089(ByVal s As String) As Boolean
				Dim block As New Global.Selronex.Obvato.Protocol.Structure.ComPortConfigFull
				If Not block.SetReadAnswer(s) Then Return False
				Received = s
				With block
					DriverConfig = .DriverConfig
					PortConfig = .PortConfig
					Timeout = .Timeout
					BaudRate = .BaudRate
					DataLength = .BitLength
					StopBit = .StopBit
					Parity = .Parity
					DriverType = .DriverType
					Rs485Id = .RS485Id
					Terminator = .Terminator
					ProfibusAddress = .ProfibusAdddress
					_Reserved = .Reserved
				End With
				' Code 0 names two driver types; DriverConfig tells them apart.
				DriverType.ConvertedText = Global.Selronex.Obvato.Defined.DriverType.Decode(DriverType.Unsigned, DriverConfig.Unsigned)
				Return True
			End Function

			''' <summary>
			''' Takes one port's 24 characters of ?70014: baud rate, data length, stop bit, parity,
			''' driver type and RS485 ID, 4 characters each, as N7.CommunicationConfig reads them.
			''' </summary>
			Friend Function SetReceivedDataTypeP063(ByVal s As String) As Boolean
				If s Is Nothing OrElse s.Length < 24 Then Return False
				Received = s
				Dim fields() As ByteItem = {BaudRate, DataLength, StopBit, Parity, DriverType, Rs485Id}
				For i As Integer = 0 To fields.Length - 1
					' Each value fits the low byte of its 4-character field.
					fields(i).Set(s.Substring(4 * i + 2, 2), True)
				Next
				BaudRate.ConvertedText = Global.Selronex.Obvato.Defined.BaudRate.Decode(BaudRate.Hex)
				DataLength.ConvertedText = Global.Selronex.Obvato.Defined.DataLength.Decode(DataLength.Hex)
				StopBit.ConvertedText = Global.Selronex.Obvato.Defined.StopBit.Decode(StopBit.Hex)
				Parity.ConvertedText = Global.Selronex.Obvato.Defined.Parity.Decode(Parity.Hex)
				DriverType.ConvertedText = Global.Selronex.Obvato.Defined.DriverType.Decode(DriverType.Unsigned, DriverConfig.Unsigned)
				Return True
			End Function

			Friend ReadOnly Property WriteDataTypeP089() As String
				Get
					Return DriverConfig.Hex & PortConfig.Hex & Timeout.Hex & BaudRate.Hex & DataLength.Hex & StopBit.Hex & _
						Parity.Hex & DriverType.Hex & Rs485Id.Hex & Terminator.Hex & ProfibusAddress.Hex & _Reserved
				End Get
			End Property

			Friend ReadOnly Property WriteDataTypeP063() As String
				Get
					Dim s As New StringBuilder
					For Each x As ByteItem In New ByteItem() {BaudRate, DataLength, StopBit, Parity, DriverType, Rs485Id}
						s.Append(x.Hex.PadLeft(4, "0"c))
					Next
					Return s.ToString
				End Get
			End Property
		End Class
	End Class
End Namespace
