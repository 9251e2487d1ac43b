' Base is the shared command object for protocol structures. It keeps one command name, builds a
' read request as a question mark plus the command and a write request as a space plus the
' command, and appends hex parameters held in two string arrays. The calls build on each other in
' this order: InitializeCommand, then InitializeReadParameter or InitializeWriteParameter to size
' the arrays, then SetReadParameter or SetWriteParameter for each slot, then SetReadString or
' SetWriteString, both of which write the finished request into Sent. The Boolean flags and the
' Received, ReadString and WriteString fields are plain storage for the communication code. The
' two completion events fire only through the public RaiseEvent methods.
Namespace Protocol.Structure
Public Class Base
    Public Event ReadProcessCompleted As EventHandler
    Public Event WriteProcessCompleted As EventHandler
    ''' <summary>
    ''' Set only by InitializeCommand. Until then it is Nothing, and String.Format yields just the
    ''' prefix.
    ''' </summary>
    Private _Command As String

    Public ReadOnly Property ReadCommand() As String
        Get
            ' The question mark prefix marks a read. For example, a command "ABC" gives "?ABC".
            Return String.Format("?{0}", _Command)
        End Get
    End Property

    Public ReadOnly Property WriteCommand() As String
        Get
            ' Writes use a single leading space instead of the question mark, so "ABC" becomes "
            ' ABC".
            Return String.Format(" {0}", _Command)
        End Get
    End Property
    Private _IsCommRead As Boolean
    Public Property IsCommRead() As Boolean
        Get
            Return _IsCommRead
        End Get
        Set(ByVal value As Boolean)
            _IsCommRead = value
        End Set
    End Property

    Private _IsCommWrote As Boolean
    Public Property IsCommWrote() As Boolean
        Get
            Return _IsCommWrote
        End Get
        Set(ByVal value As Boolean)
            _IsCommWrote = value
        End Set
    End Property


    Private _IsCommRepeated As Boolean
    Public Property IsCommRepeated() As Boolean
        Get
            Return _IsCommRepeated
        End Get
        Set(ByVal value As Boolean)
            _IsCommRepeated = value
        End Set
    End Property



    Private _IsCommPaused As Boolean
    Public Property IsCommPaused() As Boolean
        Get
            Return _IsCommPaused
        End Get
        Set(ByVal value As Boolean)
            _IsCommPaused = value
        End Set
    End Property


    ' If True let me know there is corruption in coummunication
    ' Obvato Query Pump use this to announce error released
    Private _IsReadFailed As Boolean
    Public Property IsReadFailed() As Boolean
        Get
            Return _IsReadFailed
        End Get
        Set(ByVal value As Boolean)
            _IsReadFailed = value
        End Set
    End Property

    ' Get True when failed on Write
    ' if corruption in communication
    ' Obvato Query Pump use this to announce error released
    Private _IsWriteFailed As Boolean
    Public Property IsWriteFailed() As Boolean
        Get
            Return _IsWriteFailed
        End Get
        Set(ByVal value As Boolean)
            _IsWriteFailed = value
        End Set
    End Property

    ' Sub Class or True  when Initialize
    Private _IsAlwaysCleared As Boolean
    Public Property IsAlwaysCleared() As Boolean
        Get
            Return _IsAlwaysCleared
        End Get
        Set(ByVal value As Boolean)
            _IsAlwaysCleared = value
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing until InitializeReadParameter gets a positive size. While it is Nothing,
    ''' SetReadParameter ignores calls and the indexed property below throws.
    ''' </summary>
    Private _ReadParameter() As String
    Public ReadOnly Property ReadParameter() As String()
        Get
            Return _ReadParameter
        End Get
    End Property
    ''' <summary>
    ''' Indexes the array directly, with no bounds test and no hex formatting, unlike
    ''' SetReadParameter.
    ''' </summary>
    Public Property ReadParameter(ByVal Index As Integer) As String
        Get
            Return _ReadParameter(Index)
        End Get
        Set(ByVal value As String)
            _ReadParameter(Index) = value
        End Set
    End Property
    Private _WriteParameter() As String
    Public ReadOnly Property WriteParameter() As String()
        Get
            Return _WriteParameter
        End Get
    End Property
    Public Property WriteParameter(ByVal Index As Integer) As String
        Get
            Return _WriteParameter(Index)
        End Get
        Set(ByVal value As String)
            _WriteParameter(Index) = value
        End Set
    End Property
    Private _Sent As String
    ' Point Obvato Query Pump's Write Sent
    Public Property Sent() As String
        Get
            Return _Sent
        End Get
        Set(ByVal value As String)
            _Sent = value
        End Set
    End Property

    Private _Received As String
    ' Point Obvato Query Pump's Write Received
    Public Property Received() As String
        Get
            Return _Received
        End Get
        Set(ByVal value As String)
            _Received = value
        End Set
    End Property
    'This is just String Construction Area
    Private _WriteString As String
    'Set and get to SerialController.Send
    Public Property WriteString() As String
        Get
            Return _WriteString
        End Get
        Set(ByVal value As String)
            _WriteString = value
        End Set
    End Property

    Private _ReadString As String
    Public Property ReadString() As String
        Get
            Return _ReadString
        End Get
        Set(ByVal value As String)
            _ReadString = value
        End Set
    End Property
    ''' <summary>
    ''' Public so code outside this class can signal completion. The sender is this instance and the
    ''' arguments carry no data.
    ''' </summary>
    Public Sub RaiseEvent_ReadProcessCompleted()
        RaiseEvent ReadProcessCompleted(Me, New System.EventArgs)
    End Sub
    Public Sub RaiseEvent_WriteProcessCompleted()
        RaiseEvent WriteProcessCompleted(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Initialize is overridable and runs from here, so a subclass override executes before the
    ''' subclass constructor body.
    ''' </summary>
    Public Sub New()
        Initialize()
    End Sub
    ''' <summary>
    ''' Resets the flags and string buffers and sets IsAlwaysCleared back to True. The command and
    ''' both parameter arrays are left untouched.
    ''' </summary>
    Public Overridable Sub Initialize()
        _IsCommWrote = False
        _IsCommRead = False
        _IsCommRepeated = False
        _IsCommPaused = False
        _IsReadFailed = False
        _IsWriteFailed = False
        _IsAlwaysCleared = True
        ' Initial Command String
        _Sent = String.Empty
        _Received = String.Empty
        _ReadString = String.Empty
        _WriteString = String.Empty
        _Received = String.Empty
    End Sub

    Public Sub InitializeCommand(ByVal Command As String)
        _Command = Command
    End Sub

    ''' <summary>
    ''' Sizes the array to ArraySize entries and sets each one to an empty string, so earlier
    ''' contents are lost despite Preserve. A size of zero or less sets the array to Nothing, after
    ''' which SetReadString sends the bare command.
    ''' </summary>
    Public Sub InitializeReadParameter(Optional ByVal ArraySize As Integer = 0)
        If ArraySize > 0 Then
            ReDim Preserve _ReadParameter(ArraySize - 1)
            For n As Integer = 0 To UBound(_ReadParameter) Step 1
                _ReadParameter(n) = String.Empty
            Next
        Else
            _ReadParameter = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same rules as InitializeReadParameter, applied to the write array.
    ''' </summary>
    Public Sub InitializeWriteParameter(Optional ByVal ArraySize As Integer = 0)
        If ArraySize > 0 Then
            ReDim Preserve _WriteParameter(ArraySize - 1)
            For n As Integer = 0 To UBound(_WriteParameter) Step 1
                _WriteParameter(n) = String.Empty
            Next
        Else
            _WriteParameter = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns empty for a missing hex string or a zero length. Otherwise it keeps the leftmost
    ''' Length characters, upper-cases them and left-pads with zeros, so "a" with length 2 gives
    ''' "0A" and "1234" with length 2 gives "12".
    ''' </summary>
    Private Function MakeParameterString(ByVal Hex As String, ByVal Length As Integer) As String
        If Hex Is Nothing OrElse Hex.Length = 0 Then Return String.Empty
        If Length = 0 Then Return String.Empty
        If Hex.Length > Length Then Hex = Hex.Substring(0, Length)
        Return Hex.ToUpper.PadLeft(Length, "0"c)
    End Function

    ''' <summary>
    ''' An index above the upper bound is ignored without error, and the slot keeps its old value.
    ''' </summary>
    Public Sub SetReadParameter(ByVal Index As Integer, ByVal Hex As String, ByVal Length As Integer)
        If _ReadParameter Is Nothing Then Exit Sub
        If Index > UBound(_ReadParameter) Then Exit Sub
        _ReadParameter(Index) = MakeParameterString(Hex, Length)
    End Sub
    ''' <summary>
    ''' Hex gives two's complement digits for negative values, so SByte -1 becomes "FF" before
    ''' length formatting.
    ''' </summary>
    Public Sub SetReadParameter(ByVal Index As Integer, ByVal Dec As SByte, ByVal Length As Integer)
        SetReadParameter(Index, Hex(Dec), Length)
    End Sub
    Public Sub SetReadParameter(ByVal Index As Integer, ByVal Dec As Byte, ByVal Length As Integer)
        SetReadParameter(Index, Hex(Dec), Length)
    End Sub
    ''' <summary>
    ''' Int16 -1 becomes "FFFF". With a length of 2 it is cut to "FF", because the leftmost digits
    ''' are kept.
    ''' </summary>
    Public Sub SetReadParameter(ByVal Index As Integer, ByVal Dec As Int16, ByVal Length As Integer)
        SetReadParameter(Index, Hex(Dec), Length)
    End Sub
    Public Sub SetReadParameter(ByVal Index As Integer, ByVal Dec As UInt16, ByVal Length As Integer)
        SetReadParameter(Index, Hex(Dec), Length)
    End Sub
    Public Sub SetReadParameter(ByVal Index As Integer, ByVal Dec As Int32, ByVal Length As Integer)
        SetReadParameter(Index, Hex(Dec), Length)
    End Sub
    Public Sub SetReadParameter(ByVal Index As Integer, ByVal Dec As UInt32, ByVal Length As Integer)
        SetReadParameter(Index, Hex(Dec), Length)
    End Sub
    ''' <summary>
    ''' Same checks and formatting as SetReadParameter, applied to the write array.
    ''' </summary>
    Public Sub SetWriteParameter(ByVal Index As Integer, ByVal Hex As String, ByVal Length As Integer)
        If _WriteParameter Is Nothing Then Exit Sub
        If Index > UBound(_WriteParameter) Then Exit Sub
        _WriteParameter(Index) = MakeParameterString(Hex, Length)
    End Sub
    Public Sub SetWriteParameter(ByVal Index As Integer, ByVal Dec As Byte, ByVal Length As Integer)
        SetWriteParameter(Index, Hex(Dec), Length)
    End Sub
    Public Sub SetWriteParameter(ByVal Index As Integer, ByVal Dec As SByte, ByVal Length As Integer)
        SetWriteParameter(Index, Hex(Dec), Length)
    End Sub
    Public Sub SetWriteParameter(ByVal Index As Integer, ByVal Dec As Int16, ByVal Length As Integer)
        SetWriteParameter(Index, Hex(Dec), Length)
    End Sub
    Public Sub SetWriteParameter(ByVal Index As Integer, ByVal Dec As UInt16, ByVal Length As Integer)
        SetWriteParameter(Index, Hex(Dec), Length)
    End Sub
    Public Sub SetWriteParameter(ByVal Index As Integer, ByVal Dec As Int32, ByVal Length As Integer)
        SetWriteParameter(Index, Hex(Dec), Length)
    End Sub
    Public Sub SetWriteParameter(ByVal Index As Integer, ByVal Dec As UInt32, ByVal Length As Integer)
        SetWriteParameter(Index, Hex(Dec), Length)
    End Sub

    ''' <summary>
    ''' Joins entries in index order and stops at the first empty one, so entries "01", "" and "02"
    ''' produce only "01" after the read command. The result goes to Sent, not ReadString.
    ''' </summary>
    Public Sub SetReadString()
        Dim s As String = String.Empty
        Dim b As New System.Text.StringBuilder
        If _ReadParameter Is Nothing = False Then
            For n As Integer = 0 To UBound(_ReadParameter) Step 1
                s = _ReadParameter(n)
                If s.Length = 0 Then Exit For
                b.Append(s)
            Next
        End If
        _Sent = ReadCommand & b.ToString
    End Sub
    ''' <summary>
    ''' Mirrors SetReadString with the write array and the space prefix. Both methods overwrite
    ''' Sent, so whichever is called last decides the request.
    ''' </summary>
    Public Sub SetWriteString()
        Dim s As String = String.Empty
        Dim b As New System.Text.StringBuilder
        If _WriteParameter Is Nothing = False Then
            For n As Integer = 0 To UBound(_WriteParameter) Step 1
                s = _WriteParameter(n)
                If s.Length = 0 Then Exit For
                b.Append(s)
            Next
        End If
        _Sent = WriteCommand & b.ToString
    End Sub

    ''' <summary>
    ''' Empties only Received, and only while IsAlwaysCleared is True; Sent and the other buffers
    ''' keep their values.
    ''' </summary>
    Public Sub ClearCommunicationData()
        If _IsAlwaysCleared = True Then
            _Received = String.Empty
        End If
    End Sub

End Class
End Namespace
