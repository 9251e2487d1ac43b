Option Explicit On
Imports System
Imports System.Data

Namespace Defined
''' <summary>
''' _ValueMember and _DisplayMember are parallel arrays, and entry i of each describes the same data
''' length. Position 0 holds 8 bits and position 1 holds 7, so positions do not follow the bit
''' count.
''' </summary>
Public Class DataLength
  ''' <summary>
  ''' Value number of data set
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Shared _ValueMember() As Integer = {8, 7}

  ''' <summary>
  ''' Display information of data set
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Shared _DisplayMember() As String = {"8", "7"}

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
  Public Shared ReadOnly Property ValueMember(ByVal Index As DataLengthIndex) As Integer
    Get
      ' An index outside the array falls back to the Bit8 entry instead of throwing.
      If CInt(Index) < 0 OrElse CInt(Index) > (_ValueMember.Length - 1) Then Index = DataLengthIndex.Bit8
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
  Public Shared ReadOnly Property DisplayMember(ByVal Index As DataLengthIndex) As String
    Get
      If CInt(Index) < 0 OrElse CInt(Index) > (_DisplayMember.Length - 1) Then Index = DataLengthIndex.Bit8
      Return _DisplayMember(CInt(Index))
    End Get
  End Property

  ''' <summary>
  ''' Value & DisplayMember information of data set for DataGridView, ComboBox...
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared ReadOnly Property DataTable() As DataTable
    Get
      ' There is no Selectable mask here, so every entry becomes a row, with 8 first and 7 second.
      Dim table As New DataTable
      Dim row As DataRow
      table.Columns.Add(Text.DataTableValueMember, GetType(Integer))
      table.Columns.Add(Text.DataTableDisplayMember, GetType(String))
      For i As Integer = 0 To _ValueMember.Length - 1
        row = table.NewRow()
        row(Text.DataTableValueMember) = _ValueMember(i)
        row(Text.DataTableDisplayMember) = _DisplayMember(i)
        table.Rows.Add(row)
      Next
      ' Marks the added rows as unchanged, so the table starts with no pending edits.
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

    ' Here the code is the bit count itself, not an array position. Only "7" and "8", with leading
    ' zeros up to four characters, decode, and anything else, including "0" and "1", gives
    ' Text.Undefined.
    Select Case Target
      Case "7", "07", "007", "0007"
        strD = DisplayMember(DataLengthIndex.Bit7).ToString
      Case "8", "08", "008", "0008"
        strD = DisplayMember(DataLengthIndex.Bit8).ToString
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
    ' Hex of 8 is "8", so the numeric overloads decode only 7 and 8. A negative SByte such as -8
    ' becomes "F8" and gives Text.Undefined.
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
