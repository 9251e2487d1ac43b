' Lists the serial driver types with their numeric codes and labels and decodes a raw driver-type
' code, together with a configuration byte, into a label. The two shared arrays run in parallel,
' and the first two entries both carry code 0. Code 0 alone therefore cannot tell RS232 from
' RS232/RS485 Single, and Decode settles that from bits of DriverConfig. DataTable gives the same
' pairs as rows filtered by a bit mask, and ComPortConfig.Decode reads its labels through
' DisplayMember here.
Imports Selronex.Obvato.Defined.Text
Namespace Defined
    Public Class DriverType
        ''' <summary>
        ''' Value 0 appears twice, so looking a label up from a value cannot tell the first two rows
        ''' apart.
        ''' </summary>
        Private Shared _ValueMember() As Integer = {0, 0, 1, 2, 3}
        Private Shared _DisplayMember() As String = {"RS232", "RS232/RS485 Single", "RS485 Single", "RS485 Multi", "Network Option"}

        Shared ReadOnly Property ValueMember() As Integer()
            Get
                Return _ValueMember
            End Get
        End Property
        ''' <summary>
        ''' Any position outside the arrays falls back to DriverTypeIndex.RS232RS485Single before
        ''' reading.
        ''' </summary>
        Shared ReadOnly Property ValueMember(ByVal Index As DriverTypeIndex) As Integer
            Get
                If Index < 0 OrElse Index > _ValueMember.Length - 1 Then Index = DriverTypeIndex.RS232RS485Single
                Return _ValueMember(Index)
            End Get
        End Property
        Shared ReadOnly Property DisplayMember() As String()
            Get
                Return _DisplayMember
            End Get
        End Property
        Shared ReadOnly Property DisplayMember(ByVal Index As DriverTypeIndex) As String
            Get
                If Index < 0 OrElse Index > _DisplayMember.Length - 1 Then Index = DriverTypeIndex.RS232RS485Single
                Return _DisplayMember(Index)
            End Get
        End Property
        ''' <summary>
        ''' Bit n of Selectable keeps row n, and with five entries only bits 0 to 4 matter. So 30
        ''' (binary 11110) drops the first row, and the default 255 keeps all five.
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
                dtType.AcceptChanges()
                Return dtType
            End Get
        End Property
        ''' <summary>
        ''' Hex must match one of the listed texts exactly. For code 0, bit 2 of DriverConfig wins
        ''' over bit 1: config 3 gives the RS232/RS485 Single label, config 1 gives the RS232 label,
        ''' and config 0 gives Undefined.
        ''' </summary>
        Shared Function Decode(ByVal Hex As String, Optional ByVal DriverConfig As Byte = 0) As String
            Dim sType As String = String.Empty
            Select Case Hex
                Case "0", "00", "000", "0000"
                    If (DriverConfig And 2) = 2 Then
                        '// Single RS232/RS485
                        sType = _DisplayMember(DriverTypeIndex.RS232RS485Single)
                    ElseIf (DriverConfig And 1) = 1 Then
                        '// RS232
                        sType = _DisplayMember(DriverTypeIndex.RS232)
                    Else
                        '// null
                        sType = Undefined
                    End If
                Case "1", "01", "001", "0001"
                    '// RS485Single
                    sType = _DisplayMember(DriverTypeIndex.RS485Single)
                Case "2", "02", "002", "0002"
                    '// RS485Multi
                    sType = _DisplayMember(DriverTypeIndex.RS485Multi)
                Case "3", "03", "003", "0003"
                    '// Network Option
                    sType = _DisplayMember(DriverTypeIndex.NetworkOption)
                Case Else
                    sType = Undefined
            End Select
            Return sType
        End Function
        ''' <summary>
        ''' Each numeric overload converts with VB's Hex and forwards DriverConfig unchanged. So
        ''' Decode(CByte(0), 1) takes the RS232 branch, while 16 becomes 10 and decodes to
        ''' Undefined.
        ''' </summary>
        Shared Function Decode(ByVal Value As SByte, Optional ByVal DriverConfig As Byte = 0) As String
            Return Decode(Hex(Value), DriverConfig)
        End Function
        Shared Function Decode(ByVal Value As Byte, Optional ByVal DriverConfig As Byte = 0) As String
            Return Decode(Hex(Value), DriverConfig)
        End Function
        Shared Function Decode(ByVal Value As Short, Optional ByVal DriverConfig As Byte = 0) As String
            Return Decode(Hex(Value), DriverConfig)
        End Function
        Shared Function Decode(ByVal Value As UShort, Optional ByVal DriverConfig As Byte = 0) As String
            Return Decode(Hex(Value), DriverConfig)
        End Function
        Shared Function Decode(ByVal Value As Int32, Optional ByVal DriverConfig As Byte = 0) As String
            Return Decode(Hex(Value), DriverConfig)
        End Function
        Shared Function Decode(ByVal Value As UInt32, Optional ByVal DriverConfig As Byte = 0) As String
            Return Decode(Hex(Value), DriverConfig)
        End Function
    End Class
    '============================================================================================================================================
End Namespace
