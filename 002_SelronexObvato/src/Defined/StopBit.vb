Option Explicit On
Imports System
Imports System.Data

Namespace Defined
''' <summary>
''' _ValueMember and _DisplayMember are parallel arrays, and entry i of each describes the same
''' stop-bit setting. Position 0 is one stop bit and position 1 is two, so both arrays must keep
''' that order.
''' </summary>
Public Class StopBit
  ''' <summary>
  ''' Value number of data set
  ''' </summary>
  Private Shared _ValueMember() As Integer = {1, 2}

  ''' <summary>
  ''' Display information of data set
  ''' </summary>
  Private Shared _DisplayMember() As String = {"1", "2"}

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
  Public Shared ReadOnly Property ValueMember(ByVal Index As StopBitIndex) As Integer
    Get
      ' An index outside the array falls back to the One entry instead of throwing.
      If CInt(Index) < 0 OrElse CInt(Index) > (_ValueMember.Length - 1) Then Index = StopBitIndex.One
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
  Public Shared ReadOnly Property DisplayMember(ByVal Index As StopBitIndex) As String
    Get
      If CInt(Index) < 0 OrElse CInt(Index) > (_DisplayMember.Length - 1) Then Index = StopBitIndex.One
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
      ' There is no Selectable mask here, so every entry becomes a row, one stop bit first.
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
  ''' <param name="Value"></param>
  ''' <returns></returns>
  Public Shared Overloads Function Decode(ByVal Value As String) As String
    Dim strD As String = String.Empty

    ' The code is the stop-bit count itself, "1" or "2", with leading zeros up to four characters.
    ' "0", empty text and anything else give Text.Undefined.
    Select Case Value
      Case "1", "01", "001", "0001"
        strD = DisplayMember(StopBitIndex.One).ToString
      Case "2", "02", "002", "0002"
        strD = DisplayMember(StopBitIndex.Two).ToString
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
    ' Hex writes 2 as "2", so the numeric overloads decode only 1 and 2. A negative SByte such as
    ' -1 becomes "FF" and gives Text.Undefined.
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
