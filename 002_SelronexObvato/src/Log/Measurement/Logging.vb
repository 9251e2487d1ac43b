' Builds delimited text rows for a pump data log in one of two column layouts chosen at
' construction. The full layout covers status words, bit fields, positions, currents, speeds and
' counters; the limited one keeps positions, vibration, coil currents, link values, temperatures,
' speed and counters. Initialize gives the base configuration parallel column-name and unit arrays
' and picks a user config file for the layout. AquireLogData formats the two frames last passed in
' through the write-only properties, in exactly that column order, and keeps only the columns
' UserConfig marks as logged. Values are placed by a running index, so the assignment order in
' AquireLogData must stay in step with the name and unit lists in Initialize.
Imports System.IO
Imports System.Text

Imports Selronex.Obvato.Protocol.Structure

Namespace Log.Measurement
Public Class Logging
	Inherits LogBase

	''' <summary>
	''' True selects the limited column layout and the user config file; False selects the full
	''' layout and the server config file.
	''' </summary>
	Private _IsItemLimited As Boolean
	''' <summary>
	''' Start as new instances so the fields are not Nothing before the setters first run; the
	''' setters replace the whole object each time.
	''' </summary>
	Private _ModFonctWithWarning As New Protocol.Structure.Char.ModFonctWithWarning
	Private _Measure89 As New N1.Measure89

#Region " Constructor "

	''' <summary>
	''' The flag is stored before Initialize runs because Initialize reads it to choose the layout
	''' and config file.
	''' </summary>
	Public Sub New(ByVal IsItemLimited As Boolean)
		MyBase.New()
		_IsItemLimited = IsItemLimited

		Initialize()
		' Runs after Initialize, which has already given UserConfig its config file path.
		UserConfig.Load(Nothing)
	End Sub

#End Region

#Region " WriteOnly Property "

	''' <summary>
	''' Write-only input read by AquireLogData; assign the newest frame before each row is built.
	''' </summary>
	Public WriteOnly Property ModFonctWithWarning() As Protocol.Structure.Char.ModFonctWithWarning
		Set(ByVal value As Protocol.Structure.Char.ModFonctWithWarning)
			_ModFonctWithWarning = value
		End Set
	End Property

	Public WriteOnly Property Measure89() As N1.Measure89
		Set(ByVal value As N1.Measure89)
			_Measure89 = value
		End Set
	End Property

#End Region

#Region " Initialization "

	''' <summary>
	''' Names and units are built as two parallel arrays, so entry i of ItemUnit is the unit of
	''' column i in ItemName. In the full layout the four groups hold 5, 39, 43 and 26 entries, and
	''' in the limited layout 5, 18, 6 and 6. Adding or moving a column means editing both arrays
	''' here and the matching assignment in AquireLogData.
	''' </summary>
	Protected Overrides Sub Initialize()
		Dim items As List(Of String)
		Dim configfile As String
		If _IsItemLimited Then
			configfile = "ObvatoLog89User.config"
		Else
			configfile = "ObvatoLog89Serv.config"
		End If

		With MyBase.BaseConfig
			.StorageFolderPath = BaseConfig.DefaultStorageFolder
			.FilePrefix = "OBVATO_"
			' The version call receives the inverted flag, so the full and limited layouts can
			' show different version text in the title.
			.Title = String.Format("***  {0}  Data Logging  ver.{1}  ***", _
				System.Windows.Forms.Application.ProductName, Common.Application.Version(Not _IsItemLimited, Nothing))
		End With

		UserConfig.InitializeConfigFilePath(Path.Combine(BaseConfig.DefaultConfigFolder, configfile))

		If Not _IsItemLimited Then
			items = New List(Of String)
			With items
				' Repeated names such as "AMB Speed" and "Current Speed" are told apart only by
				' their units, Hz in one column and rpm in the next.
				.AddRange(New String() {"Pump Status", "Warning Num", "Warning Code", "Failure Num", "Failure Code"})
				.AddRange(New String() {"AMB Status 0 (Hex)", "AMB Status 1 (Hex)", "AMB Status 2 (Hex)", "AMB Status 3 (Hex)", _
										"AMB Status 0 (Bin)", "AMB Status 1 (Bin)", "AMB Status 2 (Bin)", "AMB Status 3 (Bin)", _
										"Position Xh", "Position Yh", "Position Xb", "Position Yb", "Position Z", _
										"Peak Xh", "Peak Yh", "Peak Xb", "Peak Yb", "Peak Z", _
										"Vibration H", "Vibration B", "Vibration Z", _
										"Angle H", "Angle B", "Angle Z", _
										"CXh+", "CXh-", "CYh+", "CYh-", "CXb+", "CXb-", "CYb+", "CYb-", "CZ+", "CZ-", _
										"AMB Speed", "AMB Speed", "AMB Link Voltage", "*AMB Reserved 0", "*AMB Reserved 1"})
				.AddRange(New String() {"MD Status 0 (Hex)", "MD Status 1 (Hex)", "MD Status 2 (Hex)", "MD Status 3 (Hex)", _
										"*MD Status 4 (Hex)", "*MD Status 5 (Hex)", "*MD Status 6 (Hex)", "*MD Status 7 (Hex)", _
										"MD Status 0 (Bin)", "MD Status 1 (Bin)", "MD Status 2 (Bin)", "MD Status 3 (Bin)", _
										"*MD Status 4 (Bin)", "*MD Status 5 (Bin)", "*MD Status 6 (Bin)", "*MD Status 7 (Bin)", _
										"MD_ST", "Drv_Start", "MD Speed", "MD Speed", _
										"Link Current", "Link Voltage", "Link Power", _
										"Phase Current U", "Phase Current V", "Phase Current W", _
										"Motor Temperature", "Ctrl Temperature", "Base Plate Temperature", "Pump ID Voltage", _
										"*MD Measurement 11", "*MD Measurement 12", "*MD Measurement 13", "*MD Measurement 14", _
										"*MD Measurement 15", "*MD Measurement 16", "*MD Measurement 17", "*MD Measurement 18", _
										"*MD Measurement 19", "*MD Measurement 20", "*MD Measurement 21", "*MD Measurement 22", _
										"*MD Measurement 23"})
				.AddRange(New String() {"Pump Counter (hour)", "Ctrl Counter (hour)", "Pump Counter (min)", "Ctrl Counter (min)", _
										"H/W Dsw In", "LED Out Image", "LED Out Power", "LED Out Failure", "LED Out Rotation", _
										"I/O In", "I/O Out", "Option In", "Op Port", _
										"Current Speed Set Point", "Current Speed", "Current Speed", _
										"Actived Settings", "Actived Functions", "Damage0", "Damage1", "Serial Timeout", _
										"I/O ACC", "I/O NOR", "I/O BRK", "I/O OPT", "Updated Count"})
			End With
			MyBase.BaseConfig.ItemName = items.ToArray()

			' Unit list for the full layout; empty strings mark columns that have no unit, such as
			' status words and bit fields.
			items = New List(Of String)
			With items
				.AddRange(New String() {String.Empty, String.Empty, String.Empty, String.Empty, String.Empty})
				.AddRange(New String() {String.Empty, String.Empty, String.Empty, String.Empty, _
										String.Empty, String.Empty, String.Empty, String.Empty, _
										"[um 0-p]", "[um 0-p]", "[um 0-p]", "[um 0-p]", "[um 0-p]", _
										"[um 0-p]", "[um 0-p]", "[um 0-p]", "[um 0-p]", "[um 0-p]", _
										"[um p-p]", "[um p-p]", "[um p-p]", _
										"[degree]", "[degree]", "[degree]", _
										"[A]", "[A]", "[A]", "[A]", "[A]", "[A]", "[A]", "[A]", "[A]", "[A]", _
										"[Hz]", "[rpm]", "[V]", String.Empty, String.Empty})
				.AddRange(New String() {String.Empty, String.Empty, String.Empty, String.Empty, _
										String.Empty, String.Empty, String.Empty, String.Empty, _
										String.Empty, String.Empty, String.Empty, String.Empty, _
										String.Empty, String.Empty, String.Empty, String.Empty, _
										String.Empty, String.Empty, "[Hz]", "[rpm]", _
										"[A rms]", "[V]", "[W]", _
										"[A 0-p]", "[A 0-p]", "[A 0-p]", _
										"[degree C]", "[degree C]", "[degree C]", "[ADC Bit]", _
										String.Empty, String.Empty, String.Empty, String.Empty, _
										String.Empty, String.Empty, String.Empty, String.Empty, _
										String.Empty, String.Empty, String.Empty, String.Empty, _
										String.Empty})
				.AddRange(New String() {"[hour]", "[hour]", "[min]", "[min]", _
										String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, _
										String.Empty, String.Empty, String.Empty, String.Empty, _
										"[Hz]", "[Hz]", "[rpm]", _
										String.Empty, String.Empty, String.Empty, String.Empty, "[min]", _
										String.Empty, String.Empty, String.Empty, String.Empty, String.Empty})
			End With
			MyBase.BaseConfig.ItemUnit = items.ToArray()
		Else
			' Limited layout: names only the columns that the Else branch of AquireLogData fills,
			' in the same order.
			items = New List(Of String)
			With items
				.AddRange(New String() {"Pump Status", "Warning Num", "Warning Code", "Failure Num", "Failure Code"})
				.AddRange(New String() {"Position Xh", "Position Yh", "Position Xb", "Position Yb", "Position Z", _
										"Vibration H", "Vibration B", "Vibration Z", _
										"CXh+", "CXh-", "CYh+", "CYh-", "CXb+", "CXb-", "CYb+", "CYb-", "CZ+", "CZ-"})
				.AddRange(New String() {"Link Current", "Link Voltage", "Link Power", _
										"Motor Temperature", "Ctrl Temperature", "Base Plate Temperature"})
				.AddRange(New String() {"Speed (Hz)", "Speed (rpm)", _
										"Pump Counter (hour)", "Ctrl Counter (hour)", "Pump Counter (min)", "Ctrl Counter (min)"})
			End With
			MyBase.BaseConfig.ItemName = items.ToArray()

			items = New List(Of String)
			With items
				.AddRange(New String() {String.Empty, String.Empty, String.Empty, String.Empty, String.Empty})
				.AddRange(New String() {"[um 0-p]", "[um 0-p]", "[um 0-p]", "[um 0-p]", "[um 0-p]", _
										"[um p-p]", "[um p-p]", "[um p-p]", _
										"[A]", "[A]", "[A]", "[A]", "[A]", "[A]", "[A]", "[A]", "[A]", "[A]"})
				.AddRange(New String() {"[A rms]", "[V]", "[W]", _
										"[degree C]", "[degree C]", "[degree C]"})
				.AddRange(New String() {"[Hz]", "[rpm]", _
										"[hour]", "[hour]", "[min]", "[min]"})
			End With
			MyBase.BaseConfig.ItemUnit = items.ToArray()
		End If
	End Sub

#End Region

#Region " Perform Logging "

	''' <summary>
	''' Builds one row: fills data with every column in layout order, then joins only the logged
	''' ones with Delimiter.
	''' </summary>
	Protected Overrides Function AquireLogData() As String
		Dim index As Int32 = 0
		Dim data(0 To ItemNum - 1) As String
		Dim readstrbuilder As New StringBuilder
		With _ModFonctWithWarning
			' The first five columns are common to both layouts and come from the mode/warning
			' frame.
			data(index) = .PumpOperationMode.Signed.ToString()
			index += 1

			data(index) = .WarningNumber.ToString()
			index += 1
			readstrbuilder.Length = 0
			' Each non-empty warning code is wrapped in brackets and joined with no separator;
			' with two warnings whose codes are 12 and 34 the column reads "[12][34]", and with
			' none it is empty.
			If .WarningNumber > 0 Then
				For i As Int32 = 0 To (.WarningNumber - 1)
					If Not String.IsNullOrEmpty(CType(.WarningCodeArray(i), String)) Then
						readstrbuilder.Append(String.Format("[{0}]", .WarningCodeArray(i)))
					End If
				Next
			End If
			data(index) = readstrbuilder.ToString()
			index += 1

			data(index) = .FailureNumber.ToString()
			index += 1
			readstrbuilder.Length = 0
			' A failure code is written as its unsigned value, but only when its Hex text is not
			' empty.
			If .FailureNumber > 0 Then
				For i As Int32 = 0 To (.FailureNumber - 1)
					If Not String.IsNullOrEmpty(.MessageCode(i).Hex) Then
						readstrbuilder.Append(String.Format("[{0}]", .MessageCode(i).Unsigned))
					End If
				Next
			End If
			data(index) = readstrbuilder.ToString()
			index += 1
		End With

		If Not _IsItemLimited Then
			With _Measure89
				' Each loop writes one column per array element, so the AMB and MD arrays must
				' have as many elements as their labels in Initialize, for example four AmbStatus
				' words for the four Hex and four Bin columns.
				For i As Int32 = 0 To (.AmbStatus.Length - 1)
					data(index) = .AmbStatus(i).HexWith0x
					index += 1
				Next
				For i As Int32 = 0 To (.AmbStatus.Length - 1)
					data(index) = .AmbStatus(i).BinWithSpace
					index += 1
				Next

				For i As Int32 = 0 To (.AmbPosition.Length - 1)
					' FormatNumber keeps a leading zero, shows negatives with a minus sign and
					' uses no group separator, so 12345.67 with one decimal comes out as
					' "12345.7".
					data(index) = FormatNumber(.AmbPosition(i).SignedConverted, 1, TriState.True, TriState.False, TriState.False)
					index += 1
				Next
				For i As Int32 = 0 To (.AmbPeak.Length - 1)
					data(index) = FormatNumber(.AmbPeak(i).SignedConverted, 1, TriState.True, TriState.False, TriState.False)
					index += 1
				Next
				For i As Int32 = 0 To (.AmbVibration.Length - 1)
					data(index) = FormatNumber(.AmbVibration(i), 1, TriState.True, TriState.False, TriState.False)
					index += 1
				Next
				For i As Int32 = 0 To (.AmbAngle.Length - 1)
					data(index) = FormatNumber(.AmbAngle(i), 1, TriState.True, TriState.False, TriState.False)
					index += 1
				Next
				' Plus and minus currents are interleaved to match the labels CXh+, CXh-, CYh+ and
				' so on; both arrays are indexed by the length of AmbCurrentPlus.
				For i As Int32 = 0 To (.AmbCurrentPlus.Length - 1)
					data(index) = FormatNumber(.AmbCurrentPlus(i).SignedDivided, 2, TriState.True, TriState.False, TriState.False)
					index += 1
					data(index) = FormatNumber(.AmbCurrentMinus(i).SignedDivided, 2, TriState.True, TriState.False, TriState.False)
					index += 1
				Next
				data(index) = FormatNumber(.AmbSpeed.Hz, 1, TriState.True, TriState.False, TriState.False)
				index += 1
				data(index) = FormatNumber(.AmbSpeed.Rpm, 0, TriState.True, TriState.False, TriState.False)
				index += 1
				data(index) = .AmbVoltage.SignedConverted
				index += 1
				data(index) = .AmbReserved(0).Signed
				index += 1
				data(index) = .AmbReserved(1).Signed
				index += 1

				For i As Int32 = 0 To (.MdStatus.Length - 1)
					data(index) = .MdStatus(i).Hex
					index += 1
				Next
				For i As Int32 = 0 To (.MdStatus.Length - 1)
					data(index) = .MdStatus(i).BinWithSpace
					index += 1
				Next
				' MD_ST is everything from bit 12 upward of status word 0: an Unsigned value of
				' &H3005 gives "3".
				data(index) = (.MdStatus(0).Unsigned >> 12).ToString()
				index += 1
				' Drv_Start is bit 8 of status word 2: &H0100 gives "1" and &H00FF gives "0".
				data(index) = ((.MdStatus(2).Unsigned >> 8) And 1).ToString()
				index += 1

				data(index) = FormatNumber(.MdSpeed.Hz, 1, TriState.True, TriState.False, TriState.False)
				index += 1
				data(index) = FormatNumber(.MdSpeed.Rpm, 0, TriState.True, TriState.False, TriState.False)
				index += 1
				data(index) = FormatNumber(.MdLinkCurrent.UnsignedDivided, 1, TriState.True, TriState.False, TriState.False)
				index += 1
				data(index) = FormatNumber(.MdLinkVoltage.UnsignedDivided, 1, TriState.True, TriState.False, TriState.False)
				index += 1
				data(index) = .MdLinkPower.Signed.ToString()
				index += 1
				For i As Int32 = 0 To (.MdPhaseCurrent.Length - 1)
					data(index) = FormatNumber(.MdPhaseCurrent(i).SignedDivided, 1, TriState.True, TriState.False, TriState.False)
					index += 1
				Next
				data(index) = .MdMotorTemperature.Signed.ToString()
				index += 1
				data(index) = .MdCtrlTemperature.Signed.ToString()
				index += 1
				data(index) = .MdBasePlateTemperature.Signed.ToString()
				index += 1
				data(index) = .MdPumpIdVoltage.Unsigned.ToString()
				index += 1
				For i As Int32 = 0 To (.MdReserved.Length - 1)
					data(index) = .MdReserved(i).Signed.ToString()
					index += 1
				Next

				data(index) = .SvPumpMinuteCounter.Hour.ToString()
				index += 1
				data(index) = .SvCtrlMinuteCounter.Hour.ToString()
				index += 1
				data(index) = .SvPumpMinuteCounter.Min.ToString()
				index += 1
				data(index) = .SvCtrlMinuteCounter.Min.ToString()
				index += 1

				data(index) = .SvHwDswInput.HexWith0x
				index += 1

				data(index) = .SvLedOutput.HexWith0x
				index += 1
				' After the raw LED word, three 4-bit fields follow, for power, failure and
				' rotation: &H0312 gives "3", "1" and "2".
				data(index) = ((.SvLedOutput.Unsigned >> 8) And &HF).ToString()
				index += 1
				data(index) = ((.SvLedOutput.Unsigned >> 4) And &HF).ToString()
				index += 1
				data(index) = ((.SvLedOutput.Unsigned >> 0) And &HF).ToString()
				index += 1

				data(index) = .SvRemoteInput.HexWith0x
				index += 1
				data(index) = .SvRemoteOutput.HexWith0x
				index += 1
				data(index) = .SvOptionInput.HexWith0x
				index += 1
				data(index) = .SvOperationInputPort.Unsigned
				index += 1
				data(index) = .SvCurrentSpeedSet.Hz
				index += 1
				data(index) = FormatNumber(.SvCurrentSpeed.Hz, 1, TriState.True, TriState.False, TriState.False)
				index += 1
				data(index) = FormatNumber(.SvCurrentSpeed.Rpm, 0, TriState.True, TriState.False, TriState.False)
				index += 1
				data(index) = .SvActivatedSetting.HexWith0x
				index += 1
				data(index) = .SvActivatedFunction.HexWith0x
				index += 1

				data(index) = .SvDamage0.Unsigned.ToString()
				index += 1
				data(index) = .SvDamage1.Unsigned.ToString()
				index += 1
				data(index) = .SvSerialCommTimeout.Unsigned.ToString()
				index += 1

				' The four I/O columns are inverted bits of the remote output word. Bits 12, 11, 9
				' and 14 give ACC, NOR, BRK and OPT, and a cleared bit writes "1". With &H1000,
				' ACC is "0" and the other three are "1".
				If (((.SvRemoteOutput.Unsigned >> 12) And 1) = 0) Then
					data(index) = "1"
				Else
					data(index) = "0"
				End If
				index += 1
				If (((.SvRemoteOutput.Unsigned >> 11) And 1) = 0) Then
					data(index) = "1"
				Else
					data(index) = "0"
				End If
				index += 1
				If (((.SvRemoteOutput.Unsigned >> 9) And 1) = 0) Then
					data(index) = "1"
				Else
					data(index) = "0"
				End If
				index += 1
				If (((.SvRemoteOutput.Unsigned >> 14) And 1) = 0) Then
					data(index) = "1"
				Else
					data(index) = "0"
				End If
				index += 1

				' UpdatedCount is the last of the 113 full-layout columns.
				data(index) = UpdatedCount.ToString()
				index += 1
			End With
		Else
			' Limited layout: same formatting as the full branch, but only the 35 columns named in
			' the Else branch of Initialize.
			With _Measure89
				For i As Int32 = 0 To (.AmbPosition.Length - 1)
					data(index) = FormatNumber(.AmbPosition(i).SignedConverted, 1, TriState.True, TriState.False, TriState.False)
					index += 1
				Next
				For i As Int32 = 0 To (.AmbVibration.Length - 1)
					data(index) = FormatNumber(.AmbVibration(i), 1, TriState.True, TriState.False, TriState.False)
					index += 1
				Next
				For i As Int32 = 0 To (.AmbCurrentPlus.Length - 1)
					data(index) = FormatNumber(.AmbCurrentPlus(i).SignedDivided, 2, TriState.True, TriState.False, TriState.False)
					index += 1
					data(index) = FormatNumber(.AmbCurrentMinus(i).SignedDivided, 2, TriState.True, TriState.False, TriState.False)
					index += 1
				Next
				data(index) = FormatNumber(.MdLinkCurrent.UnsignedDivided, 1, TriState.True, TriState.False, TriState.False)
				index += 1
				data(index) = FormatNumber(.MdLinkVoltage.UnsignedDivided, 1, TriState.True, TriState.False, TriState.False)
				index += 1
				data(index) = .MdLinkPower.Signed.ToString()
				index += 1
				data(index) = .MdMotorTemperature.Signed.ToString()
				index += 1
				data(index) = .MdCtrlTemperature.Signed.ToString()
				index += 1
				data(index) = .MdBasePlateTemperature.Signed.ToString()
				index += 1

				data(index) = FormatNumber(.SvCurrentSpeed.Hz, 1, TriState.True, TriState.False, TriState.False)
				index += 1
				data(index) = FormatNumber(.SvCurrentSpeed.Rpm, 0, TriState.True, TriState.False, TriState.False)
				index += 1
				data(index) = .SvPumpMinuteCounter.Hour.ToString()
				index += 1
				data(index) = .SvCtrlMinuteCounter.Hour.ToString()
				index += 1
				data(index) = .SvPumpMinuteCounter.Min.ToString()
				index += 1
				data(index) = .SvCtrlMinuteCounter.Min.ToString()
				index += 1
			End With
		End If

		' Every column is gathered first and only then filtered, so index i always lines up with
		' ItemName(i) whatever UserConfig selects.
		readstrbuilder.Length = 0
		For i As Int32 = 0 To (ItemNum - 1)
			If UserConfig.IsItemLogged(i) Then
				readstrbuilder.Append(data(i))
				readstrbuilder.Append(Delimiter)
			End If
		Next
		' Remove strips one character, the delimiter appended after the last logged value. With
		' columns 0 and 2 logged as "3" and "[5]" and a comma delimiter, the row is "3,[5]". If no
		' column is logged the row is empty.
		If readstrbuilder.Length > 0 Then
			readstrbuilder.Remove((readstrbuilder.Length - 1), 1)
		End If
		Return readstrbuilder.ToString()
	End Function

#End Region

#Region " Defined "

	''' <summary>
	''' Fixed column-group sizes kept beside the layout lists.
	''' </summary>
	Public Class Defined
		''' <summary>
		''' Equals the five mode and warning columns that start both layouts.
		''' </summary>
		Public Shared ReadOnly Property ModFonctItemNum() As Int32
			Get
				Return 5
			End Get
		End Property

		''' <summary>
		''' Equals the 39 AMB columns of the full layout, from "AMB Status 0 (Hex)" to "*AMB
		''' Reserved 1".
		''' </summary>
		Public Shared ReadOnly Property AmbItemNum() As Int32
			Get
				Return 39
			End Get
		End Property

		''' <summary>
		''' Equals the 43 MD columns of the full layout, from "MD Status 0 (Hex)" to "*MD
		''' Measurement 23".
		''' </summary>
		Public Shared ReadOnly Property MdItemNum() As Int32
			Get
				Return 43
			End Get
		End Property

		Public Shared ReadOnly Property SvItemNum() As Int32
			Get
				Return 10
			End Get
		End Property
	End Class

#End Region

End Class
End Namespace
