' Holds fixed lookup lists for serial port settings and turns raw register codes into display
' text. ComPortConfig keeps two parallel shared arrays, a bit-flag value and its label. It serves
' them singly, as whole arrays, or as a two-column DataTable filtered by a bit mask, and its
' Decode maps a hex code to a label taken from DriverType. MultiPoint builds the list of
' selectable bus addresses. TextConvert turns hex text or numbers into pump type, enable and
' speed-selection labels, with HexToInt16 as the shared parser. The array properties return the
' shared arrays themselves, so a caller that writes into one changes it for every later caller.
Imports Selronex.Obvato.Defined.Text
Imports System.Globalization

Namespace Defined

    Public Class ComPortConfig
        ''' <summary>
        ''' Each value is a single bit, so position n in both arrays pairs flag 2^n with the label
        ''' at the same position; the two arrays must keep the same length and order.
        ''' </summary>
        Private Shared _ValueMember() As Int32 = {1, 2, 4, 8, 16, 32, 64, 128}
        Private Shared _DisplayMember() As String = {"RS485ID", "Treminator", "Profibus Address", "Reserved03", "Reserved04", "Reserved05", "Reserved06", "Reserved07"}

        Shared ReadOnly Property ValueMember() As Int32()
            Get
                Return _ValueMember
            End Get
        End Property
        ''' <summary>
        ''' Takes a DriverTypeIndex as the position, and any position below 0 or past the last
        ''' element is replaced by DriverTypeIndex.RS232 before reading.
        ''' </summary>
        Shared ReadOnly Property ValueMember(ByVal Index As DriverTypeIndex) As Int32
            Get
                If Index < 0 OrElse Index > _ValueMember.Length - 1 Then Index = DriverTypeIndex.RS232
                Return _ValueMember(Index)
            End Get
        End Property
        Shared ReadOnly Property DisplayMember() As String()
            Get
                Return _DisplayMember
            End Get
        End Property
        ''' <summary>
        ''' Out-of-range positions fall back to DriverTypeIndex.RS232RS485Single, which is not the
        ''' same fallback that ValueMember uses.
        ''' </summary>
        Shared ReadOnly Property DisplayMember(ByVal Index As DriverTypeIndex) As String
            Get
                If Index < 0 OrElse Index > _DisplayMember.Length - 1 Then Index = DriverTypeIndex.RS232RS485Single
                Return _DisplayMember(Index)
            End Get
        End Property
        ''' <summary>
        ''' Bit n of Selectable decides whether row n is added, so the default 255 gives all eight
        ''' rows. For example, 5 (binary 101) gives only value 1 RS485ID and value 4 Profibus
        ''' Address; bits above 7 are never read because the loop stops at the array length.
        ''' </summary>
        Shared ReadOnly Property DataTable(Optional ByVal Selectable As Int32 = 255) As System.Data.DataTable
            Get
                Dim drType As System.Data.DataRow
                Dim dtType As New System.Data.DataTable
                dtType.Columns.Add(DataTableValueMember, GetType(System.Int32))
                dtType.Columns.Add(DataTableDisplayMember, GetType(System.String))

                For Count As Int32 = 0 To _ValueMember.Length - 1
                    If ((Selectable >> Count) And 1) = 1 Then
                        drType = dtType.NewRow
                        drType.Item(DataTableValueMember) = _ValueMember(Count)
                        drType.Item(DataTableDisplayMember) = _DisplayMember(Count)
                        dtType.Rows.Add(drType)
                    End If
                Next
                ' AcceptChanges leaves every added row Unchanged, so the new table reports no
                ' pending changes.
                dtType.AcceptChanges()
                Return dtType
            End Get
        End Property
        ''' <summary>
        ''' Matches the exact text of Hex, so only 0 to 3 written with one to four digits are known,
        ''' and anything else, such as 00000 or 4, gives Undefined. For code 0, DriverConfig is
        ''' parsed as hex and bit 2 is tested before bit 1, so 03 picks the RS232/RS485 Single
        ''' label. Text that is not valid hex throws from Convert.ToInt32. Labels come from
        ''' DriverType, not from this class's own arrays.
        ''' </summary>
        Shared Function Decode(ByVal Hex As String, Optional ByVal DriverConfig As String = "00") As String
            Dim sType As String = String.Empty
            Select Case Hex
                Case "0", "00", "000", "0000"
                    If (Convert.ToInt32(DriverConfig, 16) And 2) = 2 Then
                        '// Single RS232/RS485
                        sType = DriverType.DisplayMember(DriverTypeIndex.RS232RS485Single)
                    ElseIf (Convert.ToInt32(DriverConfig, 16) And 1) = 1 Then
                        '// RS232
                        sType = DriverType.DisplayMember(DriverTypeIndex.RS232)
                    Else
                        ' With neither bit set, code 0 still reports the RS232RS485Single label
                        ' rather than Undefined.
                        sType = DriverType.DisplayMember(DriverTypeIndex.RS232RS485Single)
                    End If
                Case "1", "01", "001", "0001"
                    '// RS485Single
                    sType = DriverType.DisplayMember(DriverTypeIndex.RS485Single)
                Case "2", "02", "002", "0002"
                    '// RS485Multi
                    sType = DriverType.DisplayMember(DriverTypeIndex.RS485Multi)
                Case "3", "03", "003", "0003"
                    '// Network Option
                    sType = DriverType.DisplayMember(DriverTypeIndex.NetworkOption)
                Case Else
                    sType = Undefined
            End Select
            Return sType
        End Function
        ''' <summary>
        ''' Each numeric overload turns the value into upper-case hex with VB's Hex and passes
        ''' config 00, so a zero always resolves through the no-bit branch to the RS232RS485Single
        ''' label. Negative values become full-width two's-complement text such as FF and end as
        ''' Undefined.
        ''' </summary>
        Shared Function Decode(ByVal Value As SByte) As String
            Return Decode(Hex(Value), "00")
        End Function
        Shared Function Decode(ByVal Value As Byte) As String
            Return Decode(Hex(Value), "00")
        End Function
        Shared Function Decode(ByVal Value As Short) As String
            Return Decode(Hex(Value), "00")
        End Function
        Shared Function Decode(ByVal Value As UShort) As String
            Return Decode(Hex(Value), "00")
        End Function
        Shared Function Decode(ByVal Value As Int32) As String
            Return Decode(Hex(Value), "00")
        End Function
        Shared Function Decode(ByVal Value As UInt32) As String
            Return Decode(Hex(Value), "00")
        End Function
    End Class
    '=========================================================================================================================================
    Public Class MultiPoint
        ''' <summary>
        ''' Pairs a numeric bus address with the text shown for it; both are set once in the
        ''' constructor and only read afterward.
        ''' </summary>
        Public Class Address
            Private _Id As Int32
            Private _Indication As String
            ReadOnly Property Identification() As Int32
                Get
                    Return _Id
                End Get
            End Property
            ReadOnly Property Indication() As String
                Get
                    Return _Indication
                End Get
            End Property
            Public Sub New(ByVal Id As Int32, ByVal s As String)
                _Id = Id : _Indication = s
            End Sub
        End Class
        ''' <summary>
        ''' Builds a new list on every read, so callers may change it without affecting others. It
        ''' holds 129 entries: -1 shown as N/A, 0 shown as BC, then 1 to 127 shown as their decimal
        ''' numbers.
        ''' </summary>
        Shared ReadOnly Property AddressList() As System.Collections.Generic.List(Of MultiPoint.Address)
            Get
                Dim lstAddress As New System.Collections.Generic.List(Of MultiPoint.Address)
                lstAddress.Add(New MultiPoint.Address(-1, "N/A"))
                lstAddress.Add(New MultiPoint.Address(0, "BC"))
                For Count As Int32 = 1 To 127
                    lstAddress.Add(New MultiPoint.Address(Count, Count.ToString))
                Next
                Return lstAddress
            End Get
        End Property
    End Class
    '============================================================================================================================================
    Public Class TextConvert

        ''' <summary>
        ''' Compares exact text and accepts 18 to 22 with or without two leading zeros; anything
        ''' else, including 018 or 24, gives Unknown.
        ''' </summary>
        Shared Function PumpType(ByVal Hex As String) As String
            Dim sPumpType As String = String.Empty
            Select Case Hex
                Case "18", "19", "20", "21", "22", "0018", "0019", "0020", "0021", "0022"
                    sPumpType = "P089"
                Case Else
                    sPumpType = "Unknown"
            End Select
            Return sPumpType
        End Function
        ''' <summary>
        ''' The numeric overloads pass decimal text from ToString rather than hex. The number 18
        ''' therefore matches while 24 (hex 18) does not, and negatives such as -18 give Unknown.
        ''' </summary>
        Shared Function PumpType(ByVal Index As SByte) As String
            Return PumpType(Index.ToString)
        End Function
        Shared Function PumpType(ByVal Index As Byte) As String
            Return PumpType(Index.ToString)
        End Function
        Shared Function PumpType(ByVal Index As Short) As String
            Return PumpType(Index.ToString)
        End Function
        Shared Function PumpType(ByVal Index As UShort) As String
            Return PumpType(Index.ToString)
        End Function
        Shared Function PumpType(ByVal Index As Int32) As String
            Return PumpType(Index.ToString)
        End Function
        Shared Function PumpType(ByVal Index As UInt32) As String
            Return PumpType(Index.ToString)
        End Function
        '//Function Enable/Disable
        Shared Function ToFunctionEnable(ByVal Dec As Int16) As String
            ' Only exactly 255 counts as enabled; every other value, including 0 and -1, gives the
            ' Disable text.
            If Dec = Convert.ToInt16(255) Then
                ToFunctionEnable = Enable
            Else
                ToFunctionEnable = Disable
            End If
        End Function
        ''' <summary>
        ''' The unsigned form keeps the same rule: 255 enables, while 65535 and every other value
        ''' disable.
        ''' </summary>
        Shared Function ToFunctionEnable(ByVal Dec As UInt16) As String
            If Dec = Convert.ToUInt16(255) Then
                ToFunctionEnable = Enable
            Else
                ToFunctionEnable = Disable
            End If
        End Function
        Shared Function ToFunctionEnable(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As String
            ' "FF" or "00FF" parse to 255 and give Enable. "FFFF" parses to -1 and gives Disable,
            ' as does any text that fails to parse. With ExceptionIgnored False, null, empty,
            ' invalid or over-long text throws.
            If HexToInt16(Hex, ExceptionIgnored) = Convert.ToInt16(255) Then
                ToFunctionEnable = Enable
            Else
                ToFunctionEnable = Disable
            End If
        End Function
        '//Hex to Dec
        Shared Function HexToInt16(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As Int16
            ' Starts at 0, so the null-or-empty path returns 0 when errors are ignored.
            Dim iByte As Int16 = Convert.ToInt16(0)
            If String.IsNullOrEmpty(Hex) Then
                If ExceptionIgnored Then
                    Return iByte
                Else
                    Throw New ArgumentNullException
                End If
            Else
                ' When errors are ignored, text longer than four characters is cut to its first
                ' four, so 12345 is read as 1234, which is 4660. Otherwise it throws
                ' ArgumentOutOfRangeException.
                If Hex.Length > 4 Then
                    If ExceptionIgnored Then Hex = Hex.Substring(0, 4) Else Throw New ArgumentOutOfRangeException("Hex")
                End If
                ' TryParse sets iByte to 0 on failure, so text that is not hex returns 0 when
                ' ExceptionIgnored is set and throws otherwise.
                If Not Short.TryParse(Hex, NumberStyles.HexNumber, Nothing, iByte) Then '// Hex不合法
                    If Not ExceptionIgnored Then Throw New FormatException()
                    Return iByte
                Else
                    Return iByte
                End If
            End If
        End Function
        '//Speed Selection
        Shared Function ToSpeedSelection(ByVal Dec As Int16) As String
            ' Only 1 selects the second speed; 0 and every other value report the original speed.
            If Dec = Convert.ToInt16(1) Then
                ToSpeedSelection = SecondSpeedSelected
            Else
                ToSpeedSelection = OriginalSpeedSelected
            End If
        End Function
        Shared Function ToSpeedSelection(ByVal Dec As UInt16) As String
            If Dec = Convert.ToUInt16(1) Then
                ToSpeedSelection = SecondSpeedSelected
            Else
                ToSpeedSelection = OriginalSpeedSelected
            End If
        End Function
        Shared Function ToSpeedSelection(ByVal Hex As String) As String
            ' The text is padded to four characters before comparing, so "1", "01" and "0001"
            ' select the second speed while "00001" does not. A null Hex throws here.
            If Hex.ToUpper.PadLeft(4, "0"c) = "0001" Then
                ToSpeedSelection = SecondSpeedSelected
            Else
                ToSpeedSelection = OriginalSpeedSelected
            End If
        End Function
    End Class
    '============================================================================================================================================
End Namespace
