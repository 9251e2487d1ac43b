' Lists the two terminator states, Disable as 0 and Enable as 1, and decodes a code into its
' label. Parallel value and label arrays back every member: indexed and whole-array access, fixed
' Enable and Disable shortcuts, a DataTable with both rows, and Decode. The shortcuts index by
' TerminatorIndex directly, so the enum positions must stay in step with the array order.
Imports Selronex.Obvato.Defined.Text
Namespace Defined
    Public Class Terminator
        Private Shared _ValueMember() As Integer = {0, 1}
        Private Shared _DisplayMember() As String = {"Disable", "Enable"}

        Shared ReadOnly Property ValueMember() As Integer()
            Get
                Return _ValueMember
            End Get
        End Property
        ''' <summary>
        ''' A position below 0 or past the last element falls back to TerminatorIndex.Disable, so
        ''' bad input reads as off.
        ''' </summary>
        Shared ReadOnly Property ValueMember(ByVal Index As TerminatorIndex) As Integer
            Get
                If Index < 0 OrElse Index > _ValueMember.Length - 1 Then Index = TerminatorIndex.Disable
                Return _ValueMember(Index)
            End Get
        End Property
        ''' <summary>
        ''' Reads the Enable position directly with no range check, unlike ValueMember(Index).
        ''' </summary>
        Shared ReadOnly Property ValueEnable() As Integer
            Get
                Return _ValueMember(TerminatorIndex.Enable)
            End Get
        End Property
        Shared ReadOnly Property ValueDisable() As Integer
            Get
                Return _ValueMember(TerminatorIndex.Disable)
            End Get
        End Property
        Shared ReadOnly Property DisplayMember() As String()
            Get
                Return _DisplayMember
            End Get
        End Property
        ''' <summary>
        ''' Out-of-range positions give the Disable text, matching the value fallback above.
        ''' </summary>
        Shared ReadOnly Property DisplayMember(ByVal Index As TerminatorIndex) As String
            Get
                If Index < 0 OrElse Index > _DisplayMember.Length - 1 Then Index = TerminatorIndex.Disable
                Return _DisplayMember(Index)
            End Get
        End Property
        ''' <summary>
        ''' The label shortcuts read the same positions as ValueEnable and ValueDisable, so a value
        ''' and its label come from one index.
        ''' </summary>
        Shared ReadOnly Property DisplayEnable() As String
            Get
                Return _DisplayMember(TerminatorIndex.Enable)
            End Get
        End Property
        Shared ReadOnly Property DisplayDisable() As String
            Get
                Return _DisplayMember(TerminatorIndex.Disable)
            End Get
        End Property
        ''' <summary>
        ''' Every entry becomes a row, with no selection mask, and AcceptChanges leaves the rows
        ''' Unchanged.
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
        ''' Only the exact texts 0 and 1, written with one to four digits, are known; any other
        ''' text, such as 2 or 00000, gives Undefined rather than a default state.
        ''' </summary>
        Shared Function Decode(ByVal Hex As String) As String
            Dim sType As String = String.Empty
            Select Case Hex
                Case "0", "00", "000", "0000"
                    sType = _DisplayMember(TerminatorIndex.Disable)
                Case "1", "01", "001", "0001"
                    sType = _DisplayMember(TerminatorIndex.Enable)
                Case Else
                    sType = Undefined
            End Select
            Return sType
        End Function
        ''' <summary>
        ''' The numeric overloads go through VB's Hex, so 1 gives Enable and 0 gives Disable, while
        ''' 255 becomes FF and gives Undefined.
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
