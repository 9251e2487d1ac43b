' Holds one decoded reply to command "10104". The constructor builds every item object once.
' SetReadAnswer checks that a reply starts with WriteCommand, then walks it with a single offset,
' handing consecutive 4-character fields (8 for the two minute counters) to those items in a fixed
' order. The Amb scale fields come first and are copied into the FullScaleValue of the matching
' position, peak, vibration, current, speed and voltage items before those items parse their own
' fields. Vibration magnitude and angle are then derived from each R/Q pair. Exactly 410
' characters adds two scale fields and three Amb fields, exactly 330 ends before the last Sv
' fields, and CommCount counts accepted replies.
Imports Selronex.Obvato.Item
Imports Selronex.Obvato.Common

Namespace Protocol.Structure.N1
Public Class Measure89
	Inherits Base

	''' <summary>
	''' Scale fields from the start of the reply; SetReadAnswer copies their Signed values into the
	''' FullScaleValue of the measurement items below.
	''' </summary>
	Private _AmbFsvPosRa As Int16Item
	Private _AmbFsvPosAx As Int16Item
	Private _AmbFsvCurrent As Int16Item
	Private _AmbFSvSpeed As Int16Item
	Private _AmbFSvPeriod As Int16Item
	Private _AmbFSvVoltage As Int16Item
	Private _AmbFsvAngle As Int16Item
	''' <summary>
	''' Four status words, parsed right after the scale block.
	''' </summary>
	Private _AmbStatus() As Int16Item
	''' <summary>
	''' Indexed by Item.Amb.Axis; indices 0 to 3 take the radial scale and index 4 the axial scale.
	''' </summary>
	Private _AmbPos() As RequiredFullScaleValueItem
	Private _AmbPeak() As RequiredFullScaleValueItem
	''' <summary>
	''' VibR and VibQ are paired per Item.Amb.Vib index; pairs 0 and 1 use the radial scale, pair 2
	''' the axial scale, and each pair yields one _AmbVib and one _AmbAngle value.
	''' </summary>
	Private _AmbVibR() As RequiredFullScaleValueItem
	Private _AmbVibQ() As RequiredFullScaleValueItem
	Private _AmbCurrentPlus() As RequiredFullScaleValueItem
	Private _AmbCurrentMinus() As RequiredFullScaleValueItem
	Private _AmbSpeed As AmbSpeedItem
	Private _AmbVoltage As RequiredFullScaleValueItem
	''' <summary>
	''' Two fields that are read only in the 410-character layout.
	''' </summary>
	Private _AmbReserved() As RequiredFullScaleValueItem

	''' <summary>
	''' VB array bounds are upper indices, so MdStatus holds 8 items, MdPhaseCurrent 3 and
	''' MdReserved 13, matching the loops in SetReadAnswer.
	''' </summary>
	Public MdStatus(7) As Int16Item
	Public MdSpeed As SpeedItem
	Public MdLinkCurrent As Int16Item
	Public MdLinkVoltage As Int16Item
	Public MdLinkPower As Int16Item
	Public MdPhaseCurrent(2) As Int16Item
	Public MdMotorTemperature As Int16Item
	Public MdCtrlTemperature As Int16Item
	Public MdBasePlateTemperature As Int16Item
	Public MdPumpIdVoltage As Int16Item
	Public MdReserved(12) As Int16Item

	''' <summary>
	''' The two minute counters are the only 8-character fields in the reply.
	''' </summary>
	Private _SvPumpMin As MinuteItem
	Private _SvCtrlMin As MinuteItem
	Private _SvHwDswIn As Int16Item
	Private _SvLedOut As Int16Item
	Private _SvRemIn As Int16Item
	Private _SvRemOut As Int16Item
	Private _SvOptIn As Int16Item
	Private _SvOpPort As Int16Item
	Private _SvCurrentSpeedSet As SpeedItem
	Private _SvCurrentSpeed As SpeedItem
	Private _SvActivatedSetting As Int16Item
	Private _SvActivatedFunction As Int16Item
	Private _SvDamage0 As Int16Item
	Private _SvDamage1 As Int16Item
	Private _SvSerialCommTimeout As Int16Item

	''' <summary>
	''' Incremented once per reply that SetReadAnswer accepts; rejected replies leave it unchanged.
	''' </summary>
	Public CommCount As Integer
	''' <summary>
	''' Values derived by SetReadAnswer from the VibR/VibQ pairs rather than read directly from the
	''' reply.
	''' </summary>
	Private _AmbVib() As Double
	Private _AmbAngle() As Double
	''' <summary>
	''' Passed to Common.Conversion.Angle, so a change takes effect on the next parsed reply, not on
	''' angles already stored.
	''' </summary>
	Private _IsAmbAngle360 As Boolean

	Public Sub New()
		MyBase.New()
		MyBase.Initialize()
		InitializeCommand("10104")
		Dim i As Integer = 0

		_AmbFsvPosRa = New Int16Item(1)
		_AmbFsvPosAx = New Int16Item(1)
		_AmbFsvCurrent = New Int16Item(1)
		_AmbFSvSpeed = New Int16Item(1)
		_AmbFSvPeriod = New Int16Item(100)
		_AmbFSvVoltage = New Int16Item(1)
		_AmbFsvAngle = New Int16Item(1)
		Array.Resize(_AmbStatus, 4)
		For i = 0 To 3
			_AmbStatus(i) = New Int16Item
		Next

		' The arrays are sized from the Axis enum, but the loop below fills indices 0 to 4 and
		' SetReadAnswer indexes up to 4, so the enum must have five values.
		i = System.Enum.GetValues(GetType(Item.Amb.Axis)).Length
		Array.Resize(_AmbPos, i)
		Array.Resize(_AmbPeak, i)
		Array.Resize(_AmbCurrentPlus, i)
		Array.Resize(_AmbCurrentMinus, i)

		For i = 0 To 4
			_AmbPos(i) = New RequiredFullScaleValueItem(1, 0)
			_AmbPeak(i) = New RequiredFullScaleValueItem(1, 0)
			_AmbCurrentPlus(i) = New RequiredFullScaleValueItem(1000, 0)
			_AmbCurrentMinus(i) = New RequiredFullScaleValueItem(1000, 0)

		Next

		' Sized from the Vib enum; SetReadAnswer reads indices 0 to 2, so the enum needs at least
		' three values.
		i = System.Enum.GetValues(GetType(Item.Amb.Vib)).Length
		Array.Resize(_AmbVibR, i)
		Array.Resize(_AmbVibQ, i)
		Array.Resize(_AmbVib, i)
		Array.Resize(_AmbAngle, i)

		For j As Integer = 0 To i - 1
			_AmbVibR(j) = New RequiredFullScaleValueItem(1, 0)
			_AmbVibQ(j) = New RequiredFullScaleValueItem(1, 0)
			_AmbVib(j) = 0
			_AmbAngle(j) = 0
		Next
		_AmbSpeed = New AmbSpeedItem()
		_AmbVoltage = New RequiredFullScaleValueItem(1, 0)
		Array.Resize(_AmbReserved, 2)
		_AmbReserved(0) = New RequiredFullScaleValueItem(1, 0)
		_AmbReserved(1) = New RequiredFullScaleValueItem(1, 0)

		For i = 0 To 7
			MdStatus(i) = New Int16Item()
		Next
		MdSpeed = New SpeedItem(10)
		MdLinkCurrent = New Int16Item(10)
		MdLinkVoltage = New Int16Item(10)
		MdLinkPower = New Int16Item()
		For i = 0 To 2
			MdPhaseCurrent(i) = New Int16Item(10)
		Next
		MdMotorTemperature = New Int16Item()
		MdCtrlTemperature = New Int16Item()
		MdBasePlateTemperature = New Int16Item()
		MdPumpIdVoltage = New Int16Item()
		For i = 0 To 12
			MdReserved(i) = New Int16Item()
		Next

		_SvPumpMin = New MinuteItem()
		_SvCtrlMin = New MinuteItem()
		_SvHwDswIn = New Int16Item()
		_SvLedOut = New Int16Item()
		_SvRemIn = New Int16Item()
		_SvRemOut = New Int16Item()
		_SvOptIn = New Int16Item()
		_SvOpPort = New Int16Item()
		_SvCurrentSpeedSet = New SpeedItem(10)
		_SvCurrentSpeed = New SpeedItem(10)
		_SvActivatedSetting = New Int16Item()
		_SvActivatedFunction = New Int16Item()
		_SvDamage0 = New Int16Item()
		_SvDamage1 = New Int16Item()
		_SvSerialCommTimeout = New Int16Item()

		CommCount = 0
	End Sub


#Region " Ambient Property "
	Public ReadOnly Property AmbScalePositionRadial() As Int16Item
		Get
			Return _AmbFsvPosRa
		End Get
	End Property
	Public ReadOnly Property AmbScalePositionAxial() As Int16Item
		Get
			Return _AmbFsvPosAx
		End Get
	End Property
	Public ReadOnly Property AmbScaleCurrent() As Int16Item
		Get
			Return _AmbFsvCurrent
		End Get
	End Property
	Public ReadOnly Property AmbScaleSpeed() As Int16Item
		Get
			Return _AmbFSvSpeed
		End Get
	End Property
	Public ReadOnly Property AmbScaleSamplePeriod() As Int16Item
		Get
			Return _AmbFSvPeriod
		End Get
	End Property
	Public ReadOnly Property AmbScaleVoltage() As Int16Item
		Get
			Return _AmbFSvVoltage
		End Get
	End Property
	Public ReadOnly Property AmbScaleAngle() As Int16Item
		Get
			Return _AmbFsvAngle
		End Get
	End Property
	''' <summary>
	''' Returns the internal array itself, so element changes made by a caller affect this object;
	''' the same holds for the other array-returning properties.
	''' </summary>
	Public ReadOnly Property AmbStatus() As Int16Item()
		Get
			Return _AmbStatus
		End Get
	End Property

	Public ReadOnly Property AmbStatus(ByVal Index As Integer) As Int16Item
		Get
			Return _AmbStatus(Index)
		End Get
	End Property
	Public ReadOnly Property AmbPosition() As RequiredFullScaleValueItem()
		Get
			Return _AmbPos
		End Get
	End Property
	Public ReadOnly Property AmbPosition(ByVal Index As Integer) As RequiredFullScaleValueItem
		Get
			Return _AmbPos(Index)
		End Get
	End Property
	Public ReadOnly Property AmbPeak() As RequiredFullScaleValueItem()
		Get
			Return _AmbPeak
		End Get
	End Property
	Public ReadOnly Property AmbPeak(ByVal Index As Integer) As RequiredFullScaleValueItem
		Get
			Return _AmbPeak(Index)
		End Get
	End Property
	Public ReadOnly Property AmbVibR() As RequiredFullScaleValueItem()
		Get
			Return _AmbVibR
		End Get
	End Property
	Public ReadOnly Property AmbVibR(ByVal Index As Integer) As RequiredFullScaleValueItem
		Get
			Return _AmbVibR(Index)
		End Get
	End Property
	Public ReadOnly Property AmbVibQ() As RequiredFullScaleValueItem()
		Get
			Return _AmbVibQ
		End Get
	End Property
	Public ReadOnly Property AmbVibQ(ByVal Index As Integer) As RequiredFullScaleValueItem
		Get
			Return _AmbVibQ(Index)
		End Get
	End Property
	Public ReadOnly Property AmbCurrentPlus() As RequiredFullScaleValueItem()
		Get
			Return _AmbCurrentPlus
		End Get
	End Property
	Public ReadOnly Property AmbCurrentPlus(ByVal Index As Integer) As RequiredFullScaleValueItem
		Get
			Return _AmbCurrentPlus(Index)
		End Get
	End Property
	Public ReadOnly Property AmbCurrentMinus() As RequiredFullScaleValueItem()
		Get
			Return _AmbCurrentMinus
		End Get
	End Property
	Public ReadOnly Property AmbCurrentMinus(ByVal Index As Integer) As RequiredFullScaleValueItem
		Get
			Return _AmbCurrentMinus(Index)
		End Get
	End Property
	Public ReadOnly Property AmbSpeed() As AmbSpeedItem
		Get
			Return _AmbSpeed
		End Get
	End Property
	Public ReadOnly Property AmbVoltage() As RequiredFullScaleValueItem
		Get
			Return _AmbVoltage
		End Get
	End Property
	Public ReadOnly Property AmbReserved(ByVal Index As Integer) As RequiredFullScaleValueItem
		Get
			Return _AmbReserved(Index)
		End Get
	End Property
	Public ReadOnly Property AmbVibration(ByVal Index As Integer) As Double
		Get
			Return _AmbVib(Index)
		End Get
	End Property
	Public ReadOnly Property AmbVibration() As Double()
		Get
			Return _AmbVib
		End Get
	End Property
	Public ReadOnly Property AmbAngle(ByVal Index As Integer) As Double
		Get
			Return _AmbAngle(Index)
		End Get
	End Property
	Public ReadOnly Property AmbAngle() As Double()
		Get
			Return _AmbAngle
		End Get
	End Property
	Public Property AmbAngle360() As Boolean
		Get
			Return _IsAmbAngle360
		End Get
		Set(ByVal Value As Boolean)
			_IsAmbAngle360 = Value
		End Set
	End Property
#End Region

#Region " Status Variables Property "
	Public ReadOnly Property SvPumpMinuteCounter() As MinuteItem
		Get
			Return _SvPumpMin
		End Get
	End Property
	Public ReadOnly Property SvCtrlMinuteCounter() As MinuteItem
		Get
			Return _SvCtrlMin
		End Get
	End Property
	Public ReadOnly Property SvHwDswInput() As Int16Item
		Get
			Return _SvHwDswIn
		End Get
	End Property
	Public ReadOnly Property SvLedOutput() As Int16Item
		Get
			Return _SvLedOut
		End Get
	End Property
	Public ReadOnly Property SvRemoteInput() As Int16Item
		Get
			Return _SvRemIn
		End Get
	End Property
	Public ReadOnly Property SvRemoteOutput() As Int16Item
		Get
			Return _SvRemOut
		End Get
	End Property
	Public ReadOnly Property SvOptionInput() As Int16Item
		Get
			Return _SvOptIn
		End Get
	End Property
	Public ReadOnly Property SvOperationInputPort() As Int16Item
		Get
			Return _SvOpPort
		End Get
	End Property
	Public ReadOnly Property SvCurrentSpeedSet() As SpeedItem
		Get
			Return _SvCurrentSpeedSet
		End Get
	End Property
	Public ReadOnly Property SvCurrentSpeed() As SpeedItem
		Get
			Return _SvCurrentSpeed
		End Get
	End Property
	Public ReadOnly Property SvActivatedSetting() As Int16Item
		Get
			Return _SvActivatedSetting
		End Get
	End Property
	Public ReadOnly Property SvActivatedFunction() As Int16Item
		Get
			Return _SvActivatedFunction
		End Get
	End Property
	Public ReadOnly Property SvDamage0() As Int16Item
		Get
			Return _SvDamage0
		End Get
	End Property
	Public ReadOnly Property SvDamage1() As Int16Item
		Get
			Return _SvDamage1
		End Get
	End Property
	Public ReadOnly Property SvSerialCommTimeout() As Int16Item
		Get
			Return _SvSerialCommTimeout
		End Get
	End Property
#End Region

	Public Function SetReadAnswer(ByVal s As String) As Boolean
		' iNext is the running character offset; every read advances it by the field width, so the
		' reads must stay in the exact reply order.
		Dim iNext As Integer = WriteCommand.Length
		Dim AmbFsv12 As Boolean
		'Check length of responseline
		If s Is Nothing OrElse s.Length < iNext + 324 Then '(80 + 60 + 20 + 32 + 104 + 28 = 324)
			' A Nothing or short reply is rejected before any item changes, so values from the
			' last good reply stay in place. The 324 minimum is the shortest layout: 144 Amb + 128
			' Md + 52 Sv characters.
			Return False
		End If

		'If there is an error, that this is not our response
		If s.Substring(0, iNext) <> WriteCommand Then
			' A reply not starting with WriteCommand is rejected, again without touching any item.
			Return False
		End If
		' Only a total length of exactly 410 selects the layout with the voltage and angle scale
		' fields and the voltage and reserved Amb fields; any other length is parsed without them.
		If s.Length = 410 Then AmbFsv12 = True

		_AmbFsvPosRa.Set(s.Substring(iNext, 4))
		iNext += 4
		_AmbFsvPosAx.Set(s.Substring(iNext, 4))
		iNext += 4
		_AmbFsvCurrent.Set(s.Substring(iNext, 4))
		iNext += 4
		_AmbFSvSpeed.Set(s.Substring(iNext, 4))
		iNext += 4
		_AmbFSvPeriod.Set(s.Substring(iNext, 4))
		iNext += 4
		If AmbFsv12 = True Then
			_AmbFSvVoltage.Set(s.Substring(iNext, 4))
			iNext += 4
			_AmbFsvAngle.Set(s.Substring(iNext, 4))
			iNext += 4
		End If

		' FullScaleValue is assigned here, before the items' raw fields are Set further down, so
		' each item already holds this reply's scale when its own field is parsed.
		_AmbPos(0).FullScaleValue = _AmbFsvPosRa.Signed
		_AmbPos(1).FullScaleValue = _AmbFsvPosRa.Signed
		_AmbPos(2).FullScaleValue = _AmbFsvPosRa.Signed
		_AmbPos(3).FullScaleValue = _AmbFsvPosRa.Signed
		_AmbPeak(0).FullScaleValue = _AmbFsvPosRa.Signed
		_AmbPeak(1).FullScaleValue = _AmbFsvPosRa.Signed
		_AmbPeak(2).FullScaleValue = _AmbFsvPosRa.Signed
		_AmbPeak(3).FullScaleValue = _AmbFsvPosRa.Signed

		_AmbVibR(0).FullScaleValue = _AmbFsvPosRa.Signed
		_AmbVibR(1).FullScaleValue = _AmbFsvPosRa.Signed
		_AmbVibQ(0).FullScaleValue = _AmbFsvPosRa.Signed
		_AmbVibQ(1).FullScaleValue = _AmbFsvPosRa.Signed

		' Index 4 of positions and peaks and vibration pair 2 use the axial scale instead of the
		' radial one.
		_AmbPos(4).FullScaleValue = _AmbFsvPosAx.Signed
		_AmbPeak(4).FullScaleValue = _AmbFsvPosAx.Signed

		_AmbVibR(2).FullScaleValue = _AmbFsvPosAx.Signed
		_AmbVibQ(2).FullScaleValue = _AmbFsvPosAx.Signed

		_AmbCurrentPlus(0).FullScaleValue = _AmbFsvCurrent.Signed
		_AmbCurrentPlus(1).FullScaleValue = _AmbFsvCurrent.Signed
		_AmbCurrentPlus(2).FullScaleValue = _AmbFsvCurrent.Signed
		_AmbCurrentPlus(3).FullScaleValue = _AmbFsvCurrent.Signed
		_AmbCurrentPlus(4).FullScaleValue = _AmbFsvCurrent.Signed

		_AmbCurrentMinus(0).FullScaleValue = _AmbFsvCurrent.Signed
		_AmbCurrentMinus(1).FullScaleValue = _AmbFsvCurrent.Signed
		_AmbCurrentMinus(2).FullScaleValue = _AmbFsvCurrent.Signed
		_AmbCurrentMinus(3).FullScaleValue = _AmbFsvCurrent.Signed
		_AmbCurrentMinus(4).FullScaleValue = _AmbFsvCurrent.Signed

		_AmbSpeed.FullScaleValue = _AmbFSvSpeed.Signed
		' In the shorter layout _AmbFSvVoltage is not read, so this copies whatever it held from
		' an earlier 410-character reply or from construction.
		_AmbVoltage.FullScaleValue = _AmbFSvVoltage.Signed
		For i As Integer = 0 To 3
			' Goes through the AmbStatus indexer, which returns the same _AmbStatus element.
			AmbStatus(i).Set(s.Substring(iNext, 4))
			iNext += 4
		Next

		For i As Integer = 0 To 4
			_AmbPos(i).Set(s.Substring(iNext, 4))
			iNext += 4
		Next

		For i As Integer = 0 To 4
			_AmbPeak(i).Set(s.Substring(iNext, 4))
			iNext += 4
		Next

		'Vib R & Q ADDED HERE 
		For i As Integer = 0 To 2
			_AmbVibR(i).Set(s.Substring(iNext, 4))
			iNext += 4

			_AmbVibQ(i).Set(s.Substring(iNext, 4))
			iNext += 4

		Next

		' Vibration takes the raw Hex text of each R/Q pair plus that pair's scale, radial for
		' pairs 0 and 1 and axial for pair 2; Angle takes the Signed values and the AmbAngle360
		' flag.
		_AmbVib(0) = Common.Conversion.Vibration(_AmbVibR(0).Hex, _AmbVibQ(0).Hex, _AmbFsvPosRa.Signed)
		_AmbVib(1) = Common.Conversion.Vibration(_AmbVibR(1).Hex, _AmbVibQ(1).Hex, _AmbFsvPosRa.Signed)
		_AmbVib(2) = Common.Conversion.Vibration(_AmbVibR(2).Hex, _AmbVibQ(2).Hex, _AmbFsvPosAx.Signed)

		_AmbAngle(0) = Common.Conversion.Angle(_AmbVibR(0).Signed, _AmbVibQ(0).Signed, _IsAmbAngle360)
		_AmbAngle(1) = Common.Conversion.Angle(_AmbVibR(1).Signed, _AmbVibQ(1).Signed, _IsAmbAngle360)
		_AmbAngle(2) = Common.Conversion.Angle(_AmbVibR(2).Signed, _AmbVibQ(2).Signed, _IsAmbAngle360)

		' Plus and minus currents alternate per axis, so the field order is plus 0, minus 0, plus
		' 1, minus 1 and so on.
		For i As Integer = 0 To 4
			_AmbCurrentPlus(i).Set(s.Substring(iNext, 4))
			iNext += 4
			_AmbCurrentMinus(i).Set(s.Substring(iNext, 4))
			iNext += 4
		Next
		_AmbSpeed.Set(s.Substring(iNext, 4))
		iNext += 4
		' These three fields sit between AmbSpeed and the Md block, so in the 410 layout every
		' later offset shifts by 12 characters, on top of the 8 from the extra scale fields.
		If AmbFsv12 = True Then
			_AmbVoltage.Set(s.Substring(iNext, 4))
			iNext += 4
			_AmbReserved(0).Set(s.Substring(iNext, 4))
			iNext += 4
			_AmbReserved(1).Set(s.Substring(iNext, 4))
			iNext += 4
		End If

		For i As Integer = 0 To 7
			MdStatus(i).Set(s.Substring(iNext, 4))
			iNext += 4
		Next
		' The Md block holds 8 status words, speed, link current, voltage and power, three phase
		' currents, three temperatures, the pump id and 13 reserved words, 128 characters in
		' total.
		MdSpeed.Set(s.Substring(iNext, 4))
		iNext += 4
		MdLinkCurrent.Set(s.Substring(iNext, 4))
		iNext += 4
		MdLinkVoltage.Set(s.Substring(iNext, 4))
		iNext += 4
		MdLinkPower.Set(s.Substring(iNext, 4))
		iNext += 4
		For i As Integer = 0 To 2
			MdPhaseCurrent(i).Set(s.Substring(iNext, 4))
			iNext += 4
		Next
		MdMotorTemperature.Set(s.Substring(iNext, 4))
		iNext += 4
		MdCtrlTemperature.Set(s.Substring(iNext, 4))
		iNext += 4
		MdBasePlateTemperature.Set(s.Substring(iNext, 4))
		iNext += 4
		MdPumpIdVoltage.Set(s.Substring(iNext, 4))
		' ConvertedText is filled from the unsigned value of this field through
		' Defined.TextConvert.PumpType, so it must follow the Set above.
		MdPumpIdVoltage.ConvertedText = Defined.TextConvert.PumpType(MdPumpIdVoltage.Unsigned)
		iNext += 4
		For i As Integer = 0 To 12
			MdReserved(i).Set(s.Substring(iNext, 4))
			iNext += 4
		Next

		' These two counters take 8 characters each; every other field is 4.
		_SvPumpMin.Set(s.Substring(iNext, 8))
		iNext += 8
		_SvCtrlMin.Set(s.Substring(iNext, 8))
		iNext += 8
		_SvHwDswIn.Set(s.Substring(iNext, 4))
		iNext += 4
		_SvLedOut.Set(s.Substring(iNext, 4))
		iNext += 4
		_SvRemIn.Set(s.Substring(iNext, 4))
		iNext += 4
		_SvRemOut.Set(s.Substring(iNext, 4))
		iNext += 4
		_SvOptIn.Set(s.Substring(iNext, 4))
		iNext += 4
		_SvOpPort.Set(s.Substring(iNext, 4))
		iNext += 4
		_SvCurrentSpeedSet.Set(s.Substring(iNext, 4))
		iNext += 4
		_SvCurrentSpeed.Set(s.Substring(iNext, 4))
		iNext += 4
		_SvActivatedSetting.Set(s.Substring(iNext, 4))
		iNext += 4

		' problem is that for certain turbo pumps, the message is much shorter and misses the last values.
		' so before continuing to parse it (and when there will be no more values), check the message length.
		If s.Length = 330 Then
			' At exactly 330 characters the reply ends after SvActivatedSetting. These three
			' fields are set to "0000", while _SvSerialCommTimeout is not touched and keeps its
			' previous value.
			_SvActivatedFunction.Set("0000")
			_SvDamage0.Set("0000")
			_SvDamage1.Set("0000")

			CommCount += 1
			Return True
		Else
			' Any other length must carry these four fields, 16 characters beyond the
			' 324-character minimum, plus 20 more in the 410 layout, or Substring raises
			' ArgumentOutOfRangeException.
			_SvActivatedFunction.Set(s.Substring(iNext, 4))
			iNext += 4
			_SvDamage0.Set(s.Substring(iNext, 4))
			iNext += 4
			_SvDamage1.Set(s.Substring(iNext, 4))
			iNext += 4
			_SvSerialCommTimeout.Set(s.Substring(iNext, 4))
			iNext += 4

			CommCount += 1
			Return True
		End If
	End Function

End Class
End Namespace
