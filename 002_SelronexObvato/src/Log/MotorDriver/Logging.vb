' Builds motor-driver log rows on top of LogBase. The constructor sets the file location, prefix,
' title, column names and units, then loads the user's choice of which columns to log. Each call
' to AquireLogData takes one snapshot, from either a Measure89 object or an MdPolling object
' depending on IsMeasurementCommandUsed. It formats every field into a string array in column
' order, then joins only the columns the user config marks as logged. The two source objects are
' supplied from outside through write-only properties and are only read here.
Imports System.Text
Imports Selronex.Obvato.Protocol.Structure
Imports Selronex.Obvato.Protocol.Structure.N1
Imports Selronex.Obvato.Protocol.Structure.Word
Imports Selronex.Obvato.Protocol.Structure.Char
Imports Selronex.Obvato.Common
Imports System.Windows.Forms

Namespace Log.MotorDriver

	Public Class Logging
		Inherits LogBase

#Region " Construction & Destruction "
		''' <summary>
		''' Initialize runs before UserConfig.Load, so the config file path and item names are
		''' already set when the load is called.
		''' </summary>
		Public Sub New()
			Call MyBase.New
			Call Initialize()
			Call UserConfig.Load(Nothing)
		End Sub
#End Region

#Region "Variable"
		''' <summary>
		''' Chooses the source in AquireLogData: True reads _Measure89 and False reads _MdPolling.
		''' </summary>
		Private _IsMeasurementCommandUsed As Boolean = False
		''' <summary>
		''' Both sources start as fresh instances, so a row can be built before the caller assigns
		''' real ones through the write-only properties.
		''' </summary>
		Private _MdPolling As MdPolling = New MdPolling()
		Private _Measure89 As Measure89 = New Measure89()
#End Region

#Region "Property"
		Public Property IsMeasurementCommandUsed() As Boolean
			Get
				Return _IsMeasurementCommandUsed
			End Get
			Set(ByVal Value As Boolean)
				_IsMeasurementCommandUsed = Value
			End Set
		End Property
		''' <summary>
		''' Replaces the polling snapshot object; AquireLogData reads whichever instance is held
		''' when it runs.
		''' </summary>
		Public WriteOnly Property MdPolling As MdPolling
			Set(Value As MdPolling)
				_MdPolling = Value
			End Set
		End Property
		Public WriteOnly Property Measure89 As Measure89
			Set(Value As Measure89)
				_Measure89 = Value
			End Set
		End Property
#End Region

#Region "Function"
		Protected Overrides Sub Initialize()
			With Me.BaseConfig
				' Log files go into an MD subfolder of the base storage folder and get the MD_
				' prefix.
				.StorageFolderPath = IO.Path.Combine(BaseConfig.DefaultStorageFolder, "MD")
				.FilePrefix = "MD_"
				.Title = String.Format("***  {0}  Data Logging  ver.{1}  ***", System.Windows.Forms.Application.ProductName, Common.Application.Version(True, Nothing))
			End With
			Call Me.UserConfig.InitializeConfigFilePath(IO.Path.Combine(BaseConfig.DefaultConfigFolder, "LogObvato89Md.config"))

			Dim itemNameList As New List(Of String)
			' This column order is what AquireLogData fills by position. Adding or moving a name
			' needs the same change in both fill branches and in the unit list below.
			itemNameList.AddRange(New String() {"Status 0 (Hex)", "Status 1 (Hex)", "Status 2 (Hex)", "Status 3 (Hex)", _
												"*Status 4 (Hex)", "*Status 5 (Hex)", "*Status 6 (Hex)", "*Status 7 (Hex)", _
												"Status 0 (Bin)", "Status 1 (Bin)", "Status 2 (Bin)", "Status 3 (Bin)", _
												"*Status 4 (Bin)", "*Status 5 (Bin)", "*Status 6 (Bin)", "*Status 7 (Bin)", _
												"MD_ST", "Speed (Hz)", "Speed (rpm)", "Link Current", "Link Voltage", "Link Power", _
												"Phase Current U", "Phase Current V", "Phase Current W", "Motor Temperature", _
												"Ctrl Temperature", "Base Plate Temperature", "Pump ID Voltage", _
												"*Measurement 11", "*Measurement 12", "*Measurement 13", "*Measurement 14", _
												"*Measurement 15", "*Measurement 16", "*Measurement 17", "*Measurement 18", _
												"*Measurement 19", "*Measurement 20", "*Measurement 21", "*Measurement 22", _
												"*Measurement 23", "Updated Count"})
			Me.BaseConfig.ItemName = itemNameList.ToArray
			itemNameList = New List(Of String)
			' Units match names by index, so this list has one entry per name, with an empty
			' string where a column has no unit.
			itemNameList.AddRange(New String() {String.Empty, String.Empty, String.Empty, String.Empty, _
												String.Empty, String.Empty, String.Empty, String.Empty, _
												String.Empty, String.Empty, String.Empty, String.Empty, _
												String.Empty, String.Empty, String.Empty, String.Empty, _
												String.Empty, "[Hz]", "[rpm]", "[A rms]", "[V]", "[W]", _
												"[A 0-p]", "[A 0-p]", "[A 0-p]", "[degree C]", "[degree C]", "[degree C]", "[ADC Bit]", _
												String.Empty, String.Empty, String.Empty, String.Empty, _
												String.Empty, String.Empty, String.Empty, String.Empty, _
												String.Empty, String.Empty, String.Empty, String.Empty, _
												String.Empty, String.Empty})
			Me.BaseConfig.ItemUnit = itemNameList.ToArray
		End Sub

		Protected Overrides Function AquireLogData() As String
			' itemData is sized from ItemNum and filled in order through pos, so each value lands
			' under the name at the same index in ItemName.
			Dim itemData(ItemNum - 1) As String
			Dim pos As Integer = 0

			If _IsMeasurementCommandUsed = True Then
				With _Measure89
					For i As Integer = 0 To .MdStatus.Length - 1
						itemData(pos) = .MdStatus(i).HexWith0x
						pos += 1
					Next
					For ii As Integer = 0 To .MdStatus.Length - 1
						itemData(pos) = .MdStatus(ii).BinWithSpace
						pos += 1
					Next
					' MD_ST is the first status word shifted right by 12, which drops the low
					' twelve bits. For example, 0x3A05 gives 3.
					itemData(pos) = (.MdStatus(0).Unsigned >> 12).ToString
					pos += 1
					' FormatNumber here gives one decimal with a leading zero and no digit
					' grouping, so 1234.56 becomes "1234.6" rather than "1,234.6".
					itemData(pos) = FormatNumber(.MdSpeed.Hz, 1, TriState.True, TriState.False, TriState.False)
					pos += 1
					itemData(pos) = FormatNumber(.MdSpeed.Rpm, 0, TriState.True, TriState.False, TriState.False)
					pos += 1
					itemData(pos) = FormatNumber(.MdLinkCurrent.UnsignedDivided, 1, TriState.True, TriState.False, TriState.False)
					pos += 1
					itemData(pos) = FormatNumber(.MdLinkVoltage.UnsignedDivided, 1, TriState.True, TriState.False, TriState.False)
					pos += 1
					itemData(pos) = .MdLinkPower.Signed.ToString
					pos += 1
					For i As Integer = 0 To .MdPhaseCurrent.Length - 1
						itemData(pos) = FormatNumber(.MdPhaseCurrent(i).UnsignedDivided, 1, TriState.True, TriState.False, TriState.False)
						pos += 1
					Next
					itemData(pos) = .MdMotorTemperature.Signed.ToString
					pos += 1
					itemData(pos) = .MdCtrlTemperature.Signed.ToString
					pos += 1
					itemData(pos) = .MdBasePlateTemperature.Signed.ToString
					pos += 1
					itemData(pos) = .MdPumpIdVoltage.Unsigned.ToString
					pos += 1
					For i As Integer = 0 To .MdReserved.Length - 1
						itemData(pos) = .MdReserved(i).Signed.ToString
						pos += 1
					Next
					itemData(pos) = UpdatedCount.ToString
					pos += 1
				End With
			Else
				' This branch mirrors the measurement branch field for field, so both produce the
				' same columns. Its hex columns use the Hex member instead of HexWith0x.
				With _MdPolling
					For i As Integer = 0 To .Status.Length - 1
						itemData(pos) = .Status(i).Hex
						pos += 1
					Next
					For i As Integer = 0 To .Status.Length - 1
						itemData(pos) = .Status(i).BinWithSpace
						pos += 1
					Next
					itemData(pos) = (.Status(0).Unsigned >> 12).ToString
					pos += 1
					itemData(pos) = FormatNumber(.Speed.Hz, 1, TriState.True, TriState.False, TriState.False)
					pos += 1
					itemData(pos) = FormatNumber(.Speed.Rpm, 0, TriState.True, TriState.False, TriState.False)
					pos += 1
					itemData(pos) = FormatNumber(.LinkCurrent.UnsignedDivided, 1, TriState.True, TriState.False, TriState.False)
					pos += 1
					itemData(pos) = FormatNumber(.LinkVoltage.UnsignedDivided, 1, TriState.True, TriState.False, TriState.False)
					pos += 1
					itemData(pos) = .LinkPower.Signed.ToString
					pos += 1
					For i As Integer = 0 To .PhaseCurrent.Length - 1
						itemData(pos) = FormatNumber(.PhaseCurrent(i).UnsignedDivided, 1, TriState.True, TriState.False, TriState.False)
						pos += 1
					Next
					itemData(pos) = .MotorTemperature.Signed.ToString
					pos += 1
					itemData(pos) = .CtrlTemperature.Signed.ToString
					pos += 1
					itemData(pos) = .BasePlateTemperature.Signed.ToString
					pos += 1
					itemData(pos) = .PumpIdVoltage.Unsigned.ToString
					pos += 1
					For i As Integer = 0 To .Reserved.Length - 1
						itemData(pos) = .Reserved(i).Signed.ToString
						pos += 1
					Next
					itemData(pos) = UpdatedCount.ToString
					pos += 1
				End With
			End If

			Dim sb As StringBuilder = New StringBuilder
			' Only columns flagged by IsItemLogged are written, each followed by the delimiter.
			For i As Integer = 0 To ItemNum - 1
				If Me.UserConfig.IsItemLogged(i) = True Then
					sb.Append(itemData(i))
					sb.Append(Me.Delimiter)
				End If
			Next
			' Removes the single trailing character left after the last item. When no column is
			' logged the builder is empty and an empty string is returned.
			If sb.Length > 0 Then
				sb.Remove(sb.Length - 1, 1)
			End If

			Return sb.ToString

		End Function
#End Region

	End Class
End Namespace
