' Lists the three parity settings as parallel value and label arrays and decodes a parity code
' into its label. Values equal their positions: 0 None, 1 Even, 2 Odd. The indexed properties, the
' DataTable rows and Decode all read the same arrays, so the arrays must keep the same length and
' order.
Imports Selronex.Obvato.Defined.Text
Namespace Defined
    Public Class Parity
        Private Shared _ValueMember() As Integer = {0, 1, 2}
        Private Shared _DisplayMember() As String = {"None", "Even", "Odd"}

        Shared ReadOnly Property ValueMember() As Integer()
            Get
                Return _ValueMember
            End Get
        End Property
        ''' <summary>
        ''' A position below 0 or past the last element falls back to ParityIndex.None before
        ''' reading.
        ''' </summary>
        Shared ReadOnly Property ValueMember(ByVal Index As ParityIndex) As Integer
            Get
                If Index < 0 OrElse Index > _ValueMember.Length - 1 Then Index = ParityIndex.None
                Return _ValueMember(Index)
            End Get
        End Property
        Shared ReadOnly Property DisplayMember() As String()
            Get
                Return _DisplayMember
            End Get
        End Property
        ''' <summary>
        ''' The label lookup uses the same None fallback, so a bad position gives the None text
        ''' rather than an exception.
        ''' </summary>
        Shared ReadOnly Property DisplayMember(ByVal Index As ParityIndex) As String
            Get
                If Index < 0 OrElse Index > _DisplayMember.Length - 1 Then Index = ParityIndex.None
                Return _DisplayMember(Index)
            End Get
        End Property
        ''' <summary>
        ''' There is no selection mask here: every entry becomes a row, and AcceptChanges leaves
        ''' each row Unchanged.
        ''' </summary>
        Shared ReadOnly Property DataTable() As System.Data.DataTable
            Get
                Dim drType As System.Data.DataRow
                Dim dtType As New System.Data.DataTable
                dtType.Columns.Add(DataTableValueMember, GetType(System.Int32))
                dtType.Columns.Add(DataTableDisplayMember, GetType(System.String))

                For Count As Int32 = 0 To _ValueMember.Length - 1
                    drType = dtType.NewRow
                    drType.Item(DataTableValueMember) = _ValueMember(Count)
                    drType.Item(DataTableDisplayMember) = _DisplayMember(Count)
                    dtType.Rows.Add(drType)
                Next
                dtType.AcceptChanges()
                Return dtType
            End Get
        End Property
        ''' <summary>
        ''' Only the exact texts 0, 1 and 2, written with one to four digits, are known; 3, 00000 or
        ''' text with spaces give Undefined.
        ''' </summary>
        Shared Function Decode(ByVal Hex As String) As String
            Dim sType As String = String.Empty
            Select Case Hex
                Case "0", "00", "000", "0000"
                    sType = _DisplayMember(ParityIndex.None)
                Case "1", "01", "001", "0001"
                    sType = _DisplayMember(ParityIndex.Even)
                Case "2", "02", "002", "0002"
                    sType = _DisplayMember(ParityIndex.Odd)
                Case Else
                    sType = Undefined
            End Select
            Return sType
        End Function
        ''' <summary>
        ''' The numeric overloads go through VB's Hex, so 2 gives Odd and 16 becomes 10, giving
        ''' Undefined. A negative Short such as -1 becomes FFFF and also gives Undefined.
        ''' </summary>
        Shared Function Decode(ByVal Value As SByte) As String
            Return Decode(Hex(Value))
        End Function
        Shared Function Decode(ByVal Value As Byte) As String
            Return Decode(Hex(Value))
        End Function
        Shared Function Decode(ByVal Value As Short) As String
            Return Decode(Hex(Value))
        End Function
        Shared Function Decode(ByVal Value As UShort) As String
            Return Decode(Hex(Value))
        End Function
        Shared Function Decode(ByVal Value As Int32) As String
            Return Decode(Hex(Value))
        End Function
        Shared Function Decode(ByVal Value As UInt32) As String
            Return Decode(Hex(Value))
        End Function
    End Class
    '============================================================================================================================================
End Namespace
