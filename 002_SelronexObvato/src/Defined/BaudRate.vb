Option Explicit On
Imports System
Imports System.Data

Namespace Defined
''' <summary>
''' _ValueMember and _DisplayMember are parallel arrays. Entry i of each describes the same rate, so
''' both must keep the same length and order, because every member below reads them by the same
''' position.
''' </summary>
Public Class BaudRate
  ''' <summary>
  ''' Value number of data set
  ''' </summary>
  Private Shared _ValueMember() As Integer = {1200, 2400, 4800, 9600, 14400, 19200, 28800, 38400, _
                                              56000, 76800, 115200, 230400, 460800, 921600}

  ''' <summary>
  ''' Display information of data set
  ''' </summary>
  Private Shared _DisplayMember() As String = {"1200", "2400", "4800", "9600", "14.4k", "19.2k", "28.8k", "38.4k", _
                                               "56.0k", "76.8k", "115.2k", "230.4k", "460.8k", "921.6k"}

  ''' <summary>
  ''' Value number of data set
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared ReadOnly Property ValueMember() As Integer()
    Get
      ' This hands out the shared array itself, so callers must treat it as read-only. A write
      ' into it changes the list for every later caller.
      Return _ValueMember
    End Get
  End Property

  ''' <summary>
  ''' Value number of data set
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared ReadOnly Property ValueMember(ByVal Index As BaudRateIndex) As Integer
    Get
      ' An index outside the array falls back to the Br9600 entry instead of throwing.
      If CInt(Index) < 0 OrElse CInt(Index) > (_ValueMember.Length - 1) Then Index = BaudRateIndex.Br9600
      Return _ValueMember(CInt(Index))
    End Get
  End Property

  ''' <summary>
  ''' Display information of data set
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared ReadOnly Property DisplayMember() As String()
    Get
      Return _DisplayMember
    End Get
  End Property

  ''' <summary>
  ''' Display information of data set
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared ReadOnly Property DisplayMember(ByVal Index As BaudRateIndex) As String
    Get
      If CInt(Index) < 0 OrElse CInt(Index) > (_DisplayMember.Length - 1) Then Index = BaudRateIndex.Br9600
      Return _DisplayMember(CInt(Index))
    End Get
  End Property

  ''' <summary>
  ''' Value & DisplayMember information of data set for DataGridView, ComboBox...
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared ReadOnly Property DataTable(Optional ByVal Selectable As Integer = &H7FFF) As DataTable
    Get
      ' Bit i of Selectable picks entry i. The default &H7FFF sets bits 0 to 14, which covers all
      ' fourteen entries. For example, &H9 (bits 0 and 3) gives only the 1200 and 9600 rows, and
      ' zero gives a table with its columns and no rows.
      Dim table As New DataTable
      Dim row As DataRow
      table.Columns.Add(Text.DataTableValueMember, GetType(Integer))
      table.Columns.Add(Text.DataTableDisplayMember, GetType(String))
      For i As Integer = 0 To _ValueMember.Length - 1
        ' The shift binds tighter than And, so this tests bit i alone.
        If (Selectable >> i And &H1) = &H1 Then
          row = table.NewRow()
          row(Text.DataTableValueMember) = _ValueMember(i)
          row(Text.DataTableDisplayMember) = _DisplayMember(i)
          table.Rows.Add(row)
        End If
      Next
      ' Marks the added rows as unchanged, so the table starts with no pending edits.
      table.AcceptChanges()
      Return table
    End Get
  End Property

  ''' <summary>
  ''' Index & DisplayMember information of data set for DataGridView, ComboBox...
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared ReadOnly Property DataTableIndex(Optional ByVal Selectable As Integer = &H7FFF) As DataTable
    Get
      ' This uses the same mask as DataTable, but the value column holds the array position rather
      ' than the rate. Skipped entries keep their positions, so with &H9 the values are 0 and 3.
      Dim table As New DataTable
      Dim row As DataRow
      table.Columns.Add(Text.DataTableValueMember, GetType(Integer))
      table.Columns.Add(Text.DataTableDisplayMember, GetType(String))
      For i As Integer = 0 To _ValueMember.Length - 1
        If (Selectable >> i And &H1) = &H1 Then
          row = table.NewRow()
          row(Text.DataTableValueMember) = i
          row(Text.DataTableDisplayMember) = _DisplayMember(i)
          table.Rows.Add(row)
        End If
      Next
      table.AcceptChanges()
      Return table
    End Get
  End Property

  ''' <summary>
  ''' Get displaying string of data set
  ''' </summary>
  ''' <param name="Target"></param>
  ''' <returns></returns>
  Public Shared Overloads Function Decode(ByVal Target As String) As String
    Dim strD As String = String.Empty

    ' The code is one hex digit from 0 to D, with optional leading zeros up to four characters.
    ' Longer padding, other digits, empty text and Nothing all give Text.Undefined.
    Select Case Target
      Case "0", "00", "000", "0000"
        strD = DisplayMember(BaudRateIndex.Br1200).ToString
      Case "1", "01", "001", "0001"
        strD = DisplayMember(BaudRateIndex.Br2400).ToString
      Case "2", "02", "002", "0002"
        strD = DisplayMember(BaudRateIndex.Br4800).ToString
      Case "3", "03", "003", "0003"
        strD = DisplayMember(BaudRateIndex.Br9600).ToString
      Case "4", "04", "004", "0004"
        strD = DisplayMember(BaudRateIndex.Br14k4).ToString
      Case "5", "05", "005", "0005"
        strD = DisplayMember(BaudRateIndex.Br19k2).ToString
      Case "6", "06", "006", "0006"
        strD = DisplayMember(BaudRateIndex.Br28k8).ToString
      Case "7", "07", "007", "0007"
        strD = DisplayMember(BaudRateIndex.Br38k4).ToString
      Case "8", "08", "008", "0008"
        strD = DisplayMember(BaudRateIndex.Br56k0).ToString
      Case "9", "09", "009", "0009"
        strD = DisplayMember(BaudRateIndex.Br76k8).ToString
      Case "A", "0A", "00A", "000A"
        strD = DisplayMember(BaudRateIndex.Br115k2).ToString
      Case "B", "0B", "00B", "000B"
        strD = DisplayMember(BaudRateIndex.Br230k4).ToString
      Case "C", "0C", "00C", "000C"
        strD = DisplayMember(BaudRateIndex.Br460k8).ToString
      Case "D", "0D", "00D", "000D"
        strD = DisplayMember(BaudRateIndex.Br921k6).ToString
      Case Else
        strD = Text.Undefined
    End Select

    Return strD
  End Function
  ''' <summary>
  ''' Get displaying string of data set
  ''' </summary>
  ''' <param name="Value"></param>
  ''' <returns></returns>
  Public Shared Overloads Function Decode(ByVal Value As SByte) As String
    ' Hex writes no leading zeros, so 13 becomes "D" and decodes to "921.6k". A negative value
    ' turns into its two's-complement digits, for example -1 as "FF", and gives Text.Undefined.
    Return Decode(Hex(Value))
  End Function
  ''' <summary>
  ''' Get displaying string of data set
  ''' </summary>
  ''' <param name="Value"></param>
  ''' <returns></returns>
  Public Shared Overloads Function Decode(ByVal Value As Byte) As String
    Return Decode(Hex(Value))
  End Function
  ''' <summary>
  ''' Get displaying string of data set
  ''' </summary>
  ''' <param name="Value"></param>
  ''' <returns></returns>
  Public Shared Overloads Function Decode(ByVal Value As Short) As String
    Return Decode(Hex(Value))
  End Function
  ''' <summary>
  ''' Get displaying string of data set
  ''' </summary>
  ''' <param name="Value"></param>
  ''' <returns></returns>
  Public Shared Overloads Function Decode(ByVal Value As UShort) As String
    Return Decode(Hex(Value))
  End Function
  ''' <summary>
  ''' Get displaying string of data set
  ''' </summary>
  ''' <param name="Value"></param>
  ''' <returns></returns>
  Public Shared Overloads Function Decode(ByVal Value As Integer) As String
    Return Decode(Hex(Value))
  End Function
  ''' <summary>
  ''' Get displaying string of data set
  ''' </summary>
  ''' <param name="Value"></param>
  ''' <returns></returns>
  Public Shared Overloads Function Decode(ByVal Value As UInteger) As String
    Return Decode(Hex(Value))
  End Function
End Class
End Namespace
