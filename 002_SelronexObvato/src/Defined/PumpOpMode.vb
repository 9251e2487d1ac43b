' Maps pump operating-mode numbers 0 to 8 to three text forms: a full name, an LCD line and a
' short abbreviation. Four shared arrays are kept in parallel, so position n in each array
' describes mode n. The indexed properties read one entry and send an out-of-range index to entry
' 0, while the DataTable properties build a fresh value/text table on every read. The Decode
' families accept a mode as text or as an integer. They turn integers into hex text and match the
' result against fixed strings, so only 1 to 8 ever resolve.
Namespace Defined
  Public Class PumpOpMode

#Region " Declarations "

    ''' <summary>
    ''' Each value equals its own position. The DataTable loops run to the length of this array and
    ''' index the other arrays with the same counter, so all four arrays must keep the same length.
    ''' </summary>
    Private Shared _ValueMember() As Integer = New Integer() {0, 1, 2, 3, 4, 5, 6, 7, 8}
    Private Shared _DisplayMember() As String = New String() {"Unknown", "Levitation", "No Levitation", "ACCEL", "NORMAL", "BRAKE", "Autotest", "Tuning", "Tuning Completed"}
    ''' <summary>
    ''' Entries 3, 4 and 5 hold a {0} composite-format slot for an rpm figure. No code in this class
    ''' fills that slot, so every getter and decoder here returns it literally.
    ''' </summary>
    Private Shared _DisplayMemberLcd() As String = New String() {"Unknown", "Levitation", "No Levitation", "ACCEL: {0}rpm", "NORM : {0}rpm", "BRAKE: {0}rpm", "Autotest", "Tuning", "Tuning Completed"}
    ''' <summary>
    ''' The abbreviation forms have no spaces, unlike the full names. For example, entry 2 is NO_LEV
    ''' where the full name is "No Levitation".
    ''' </summary>
    Private Shared _DisplayMemberAbbreviation() As String = New String() {"???", "LEV", "NO_LEV", "ACC", "NOR", "BRK", "AUTO", "TUN", "TUN_C"}

#End Region


#Region " Classes, States & Enums "

#End Region


#Region " Properties "

    ''' <summary>
    ''' This returns the shared array itself, not a copy. Writing into it changes the result of
    ''' every later lookup and table build.
    ''' </summary>
    Public Shared ReadOnly Property ValueMember() As Integer()
      Get
        Return _ValueMember
      End Get
    End Property

    ''' <summary>
    ''' The range check compares the enum's underlying number against the array bounds. For example,
    ''' an index of 9 or -1 returns _ValueMember(0), which is 0.
    ''' </summary>
    Public Shared ReadOnly Property ValueMember(ByVal Index As PumpOpModeIndex) As Integer
      Get
        ' An index outside the table falls back to Unknown, index 0.
        If Index < 0 OrElse Index > _ValueMember.Length - 1 Then Index = PumpOpModeIndex.Unknown
        Return _ValueMember(Index)
      End Get
    End Property

    Public Shared ReadOnly Property DisplayMember() As String()
      Get
        Return _DisplayMember
      End Get
    End Property

    ''' <summary>
    ''' This uses the same fallback as ValueMember, so any out-of-range index reads "Unknown".
    ''' </summary>
    Public Shared ReadOnly Property DisplayMember(ByVal Index As PumpOpModeIndex) As String
      Get
        If Index < 0 OrElse Index > _DisplayMember.Length - 1 Then Index = PumpOpModeIndex.Unknown
        Return _DisplayMember(Index)
      End Get
    End Property

    ''' <summary>
    ''' A new table is built on each read, so changes to one result never reach another. It has one
    ''' row per mode, for example row 3 is (3, "ACCEL"). The two column names come from Text.
    ''' </summary>
    Public Shared ReadOnly Property DataTable() As DataTable
      Get
        Dim NewTable As New DataTable
        Dim NewRow As DataRow

        'build columns
        NewTable.Columns.Add(Text.DataTableValueMember, GetType(Integer))
        NewTable.Columns.Add(Text.DataTableDisplayMember, GetType(String))

        'build rows
        For i As Integer = 0 To _ValueMember.Length - 1
          NewRow = NewTable.NewRow
          NewRow.Item(Text.DataTableValueMember) = _ValueMember(i)
          NewRow.Item(Text.DataTableDisplayMember) = _DisplayMember(i)
          NewTable.Rows.Add(NewRow)
        Next

        'accept changes and return
        NewTable.AcceptChanges()
        ' AcceptChanges leaves every added row in the Unchanged state, so the returned table
        ' reports no pending edits.
        Return NewTable
      End Get
    End Property

    Public Shared ReadOnly Property DisplayMemberLcd() As String()
      Get
        Return _DisplayMemberLcd
      End Get
    End Property

    Public Shared ReadOnly Property DisplayMemberLcd(ByVal Index As PumpOpModeIndex) As String
      Get
        If Index < 0 OrElse Index > _DisplayMemberLcd.Length - 1 Then Index = PumpOpModeIndex.Unknown
        Return _DisplayMemberLcd(Index)
      End Get
    End Property

    ''' <summary>
    ''' This has the same layout as DataTable, but the text column holds the LCD strings with any
    ''' {0} slot left unfilled.
    ''' </summary>
    Public Shared ReadOnly Property DataTableLcd() As DataTable
      Get
        Dim NewTable As New DataTable
        Dim NewRow As DataRow

        'build columns
        NewTable.Columns.Add(Text.DataTableValueMember, GetType(Integer))
        NewTable.Columns.Add(Text.DataTableDisplayMember, GetType(String))

        'build rows
        For i As Integer = 0 To _ValueMember.Length - 1
          NewRow = NewTable.NewRow
          NewRow.Item(Text.DataTableValueMember) = _ValueMember(i)
          NewRow.Item(Text.DataTableDisplayMember) = _DisplayMemberLcd(i)
          NewTable.Rows.Add(NewRow)
        Next

        'accept changes and return
        NewTable.AcceptChanges()
        Return NewTable
      End Get
    End Property

    Public Shared ReadOnly Property DisplayMemberAbbreviation() As String()
      Get
        Return _DisplayMemberAbbreviation
      End Get
    End Property

    Public Shared ReadOnly Property DisplayMemberAbbreviation(ByVal Index As PumpOpModeIndex) As String
      Get
        If Index < 0 OrElse Index > _DisplayMemberAbbreviation.Length - 1 Then Index = PumpOpModeIndex.Unknown
        Return _DisplayMemberAbbreviation(Index)
      End Get
    End Property

    ''' <summary>
    ''' This has the same layout again, with abbreviations such as BRK for value 5.
    ''' </summary>
    Public Shared ReadOnly Property DataTableAbbreviation() As DataTable
      Get
        Dim NewTable As New DataTable
        Dim NewRow As DataRow

        'build columns
        NewTable.Columns.Add(Text.DataTableValueMember, GetType(Integer))
        NewTable.Columns.Add(Text.DataTableDisplayMember, GetType(String))

        'build rows
        For i As Integer = 0 To _ValueMember.Length - 1
          NewRow = NewTable.NewRow
          NewRow.Item(Text.DataTableValueMember) = _ValueMember(i)
          NewRow.Item(Text.DataTableDisplayMember) = _DisplayMemberAbbreviation(i)
          NewTable.Rows.Add(NewRow)
        Next

        'accept changes and return
        NewTable.AcceptChanges()
        Return NewTable
      End Get
    End Property

#End Region


#Region " Constructors & Destructors "

#End Region


#Region " Public Methods "

    ''' <summary>
    ''' Matching is exact string comparison. The digits 1 to 8 are accepted bare or zero-padded up
    ''' to four characters, so "0005" returns "BRAKE". Any other input returns Text.Unknown,
    ''' including "0", "00005", " 5" and Nothing. Mode 0 is never decoded to _DisplayMember(0).
    ''' </summary>
    Public Shared Function Decode(ByVal Target As String) As String
      Dim Result As String = String.Empty
      Select Case Target
        Case "1", "01", "001", "0001" : Result = _DisplayMember(1)
        Case "2", "02", "002", "0002" : Result = _DisplayMember(2)
        Case "3", "03", "003", "0003" : Result = _DisplayMember(3)
        Case "4", "04", "004", "0004" : Result = _DisplayMember(4)
        Case "5", "05", "005", "0005" : Result = _DisplayMember(5)
        Case "6", "06", "006", "0006" : Result = _DisplayMember(6)
        Case "7", "07", "007", "0007" : Result = _DisplayMember(7)
        Case "8", "08", "008", "0008" : Result = _DisplayMember(8)
        Case Else : Result = Text.Unknown
      End Select
      Return Result
    End Function

    ''' <summary>
    ''' Hex gives uppercase hexadecimal digits with no padding. For 1 to 8 these match the decimal
    ''' strings, so 4 becomes "4" and then "NORMAL". A value of 16 becomes "10" and falls to
    ''' Text.Unknown, so the padded cases are reachable only through the string overload.
    ''' </summary>
    Public Shared Function Decode(ByVal Value As Byte) As String
      Return Decode(Hex(Value))
    End Function

    ''' <summary>
    ''' A negative SByte is written in two's-complement hex, so -1 gives "FF" and then Text.Unknown.
    ''' </summary>
    Public Shared Function Decode(ByVal Value As SByte) As String
      Return Decode(Hex(Value))
    End Function

    Public Shared Function Decode(ByVal Value As Short) As String
      Return Decode(Hex(Value))
    End Function

    Public Shared Function Decode(ByVal Value As UShort) As String
      Return Decode(Hex(Value))
    End Function

    ''' <summary>
    ''' Negative Integers give eight hex digits, for example -3 gives "FFFFFFFD", so no negative
    ''' value reaches a mode name.
    ''' </summary>
    Public Shared Function Decode(ByVal Value As Integer) As String
      Return Decode(Hex(Value))
    End Function

    Public Shared Function Decode(ByVal Value As UInteger) As String
      Return Decode(Hex(Value))
    End Function

    ''' <summary>
    ''' Matching works as in Decode. For 3, 4 and 5 the result still holds its {0} slot, so "3"
    ''' returns "ACCEL: {0}rpm" rather than a filled line.
    ''' </summary>
    Public Shared Function DecodeLcd(ByVal Target As String) As String
      Dim Result As String = String.Empty
      Select Case Target
        Case "1", "01", "001", "0001" : Result = _DisplayMemberLcd(1)
        Case "2", "02", "002", "0002" : Result = _DisplayMemberLcd(2)
        Case "3", "03", "003", "0003" : Result = _DisplayMemberLcd(3)
        Case "4", "04", "004", "0004" : Result = _DisplayMemberLcd(4)
        Case "5", "05", "005", "0005" : Result = _DisplayMemberLcd(5)
        Case "6", "06", "006", "0006" : Result = _DisplayMemberLcd(6)
        Case "7", "07", "007", "0007" : Result = _DisplayMemberLcd(7)
        Case "8", "08", "008", "0008" : Result = _DisplayMemberLcd(8)
        Case Else : Result = Text.Unknown
      End Select
      Return Result
    End Function

    ''' <summary>
    ''' As with Decode, 1 to 8 pass through Hex unchanged and every other value falls to
    ''' Text.Unknown.
    ''' </summary>
    Public Shared Function DecodeLcd(ByVal Value As Byte) As String
      Return DecodeLcd(Hex(Value))
    End Function

    Public Shared Function DecodeLcd(ByVal Value As SByte) As String
      Return DecodeLcd(Hex(Value))
    End Function

    Public Shared Function DecodeLcd(ByVal Value As Short) As String
      Return DecodeLcd(Hex(Value))
    End Function

    Public Shared Function DecodeLcd(ByVal Value As UShort) As String
      Return DecodeLcd(Hex(Value))
    End Function

    Public Shared Function DecodeLcd(ByVal Value As Integer) As String
      Return DecodeLcd(Hex(Value))
    End Function

    Public Shared Function DecodeLcd(ByVal Value As UInteger) As String
      Return DecodeLcd(Hex(Value))
    End Function

    ''' <summary>
    ''' Unmatched input returns Text.Unknown, not the "???" entry at position 0 of the abbreviation
    ''' array.
    ''' </summary>
    Public Shared Function DecodeAbbreviation(ByVal Target As String) As String
      Dim Result As String = String.Empty
      Select Case Target
        Case "1", "01", "001", "0001" : Result = _DisplayMemberAbbreviation(1)
        Case "2", "02", "002", "0002" : Result = _DisplayMemberAbbreviation(2)
        Case "3", "03", "003", "0003" : Result = _DisplayMemberAbbreviation(3)
        Case "4", "04", "004", "0004" : Result = _DisplayMemberAbbreviation(4)
        Case "5", "05", "005", "0005" : Result = _DisplayMemberAbbreviation(5)
        Case "6", "06", "006", "0006" : Result = _DisplayMemberAbbreviation(6)
        Case "7", "07", "007", "0007" : Result = _DisplayMemberAbbreviation(7)
        Case "8", "08", "008", "0008" : Result = _DisplayMemberAbbreviation(8)
        Case Else : Result = Text.Unknown
      End Select
      Return Result
    End Function

    ''' <summary>
    ''' The result is the abbreviation for 1 to 8, for example 6 gives "AUTO". Anything else gives
    ''' Text.Unknown.
    ''' </summary>
    Public Shared Function DecodeAbbreviation(ByVal Value As Byte) As String
      Return DecodeAbbreviation(Hex(Value))
    End Function

    Public Shared Function DecodeAbbreviation(ByVal Value As SByte) As String
      Return DecodeAbbreviation(Hex(Value))
    End Function

    Public Shared Function DecodeAbbreviation(ByVal Value As Short) As String
      Return DecodeAbbreviation(Hex(Value))
    End Function

    Public Shared Function DecodeAbbreviation(ByVal Value As UShort) As String
      Return DecodeAbbreviation(Hex(Value))
    End Function

    Public Shared Function DecodeAbbreviation(ByVal Value As Integer) As String
      Return DecodeAbbreviation(Hex(Value))
    End Function

    Public Shared Function DecodeAbbreviation(ByVal Value As UInteger) As String
      Return DecodeAbbreviation(Hex(Value))
    End Function

#End Region


#Region " Private Methods "

#End Region


#Region " Event Handlers "

#End Region

  End Class
End Namespace
