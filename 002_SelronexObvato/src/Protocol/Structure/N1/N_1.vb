' Defines three command classes built on Base, each handling one device request. The constructor
' registers a command code and read/write parameter counts, then calls Initialize, which resets
' Base and allocates the item fields. SetReadAnswer needs those fields to exist. It checks that
' the reply starts with WriteCommand, copies the rest into ReadString, and then fills the items in
' order by moving a character cursor through fixed-width fields. SetWriteReply stores the reply in
' WriteString and judges it by its first character only.
Imports Selronex.Obvato.Protocol.ApplicationLayer
Imports Selronex.Obvato.Item

Namespace Protocol.Structure.N1
    Public Class AccelBrakeTime
        Inherits Base

#Region " Constructor "
        Public Sub New()
            MyBase.InitializeCommand("10004")
            MyBase.InitializeReadParameter(0)
            MyBase.InitializeWriteParameter(0)
            Me.Initialize()
        End Sub
#End Region

#Region " Property "
        ''' <summary>
        ''' Holds three acceleration entries, allocated in Initialize. Their fields are filled
        ''' before the brake entries in a read answer.
        ''' </summary>
        Dim _Acc() As AccelBrakeTimeSub
        Public ReadOnly Property AccelTime() As AccelBrakeTimeSub()
            Get
                Return Me._Acc
            End Get
        End Property
        ''' <summary>
        ''' The index goes straight to the array, so any value outside 0 to 2 throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Public ReadOnly Property AccelTime(ByVal Index As Integer) As AccelBrakeTimeSub
            Get
                Return Me._Acc(Index)
            End Get
        End Property

        Dim _Brk() As AccelBrakeTimeSub
        Public ReadOnly Property BrakeTime() As AccelBrakeTimeSub()
            Get
                Return Me._Brk
            End Get
        End Property
        Public ReadOnly Property BrakeTime(ByVal Index As Integer) As AccelBrakeTimeSub
            Get
                Return Me._Brk(Index)
            End Get
        End Property
#End Region

        Public Overloads Sub Initialize()
            MyBase.Initialize()
            ' Array.Resize allocates the array when it is Nothing. The loop then puts a new
            ' AccelBrakeTimeSub in every slot, so calling Initialize again discards all previously
            ' parsed values.
            Array.Resize(Me._Acc, 3)
            Array.Resize(Me._Brk, 3)
            For i As Integer = 0 To 2
                Me._Acc(i) = New AccelBrakeTimeSub
                Me._Brk(i) = New AccelBrakeTimeSub
            Next
        End Sub


        Public Overloads Function SetReadAnswer(ByVal s As String) As Boolean

            ' i starts just past the command prefix and acts as the read cursor for every field
            ' below.
            Dim i As Integer = Me.WriteCommand.Length
            ' 96 comes from 6 entries (3 accel plus 3 brake) times 16 characters (4 + 6 + 6). This
            ' constant does not follow the array sizes, so it must change if Initialize allocates
            ' a different count. Longer strings are accepted, and the extra characters are
            ' ignored.
            If (s Is Nothing) OrElse (s.Length < (i + 96)) Then
                Return False
            ElseIf s.Substring(0, i) <> Me.WriteCommand Then
                Return False
            Else
                ' ReadString receives everything after the prefix, including any characters beyond
                ' the 96 that are parsed.
                Me.ReadString = s.Substring(i)
                ' Each entry takes Sec (4 characters), then PumpMinuteConter (6), then
                ' CtrlMinuteConter (6). With a prefix of length n, accel entry 1 begins at n+16
                ' and brake entry 0 begins at n+48.
                For ii As Integer = 0 To Me._Acc.Length - 1
                    With Me._Acc(ii)
                        .Sec.Set(s.Substring(i, 4), True)
                        i += 4
                        .PumpMinuteConter.Set(s.Substring(i, 6), True)
                        i += 6
                        .CtrlMinuteConter.Set(s.Substring(i, 6), True)
                        i += 6
                    End With
                Next
                ' The cursor carries over from the accel loop, so the brake entries read
                ' characters n+48 through n+95.
                For ii As Integer = 0 To Me._Brk.Length - 1
                    With Me._Brk(ii)
                        .Sec.Set(s.Substring(i, 4), True)
                        i += 4
                        .PumpMinuteConter.Set(s.Substring(i, 6), True)
                        i += 6
                        .CtrlMinuteConter.Set(s.Substring(i, 6), True)
                        i += 6
                    End With
                Next
                Return True
            End If

        End Function

        Public Overloads Function SetWriteReply(ByVal s As String) As Boolean

            If (s Is Nothing) OrElse (s.Length = 0) Then
                Return False
            Else
                Me.WriteString = s
                ' Only the first character decides the result. Any later characters are kept in
                ' WriteString but are not examined.
                Return (s.Substring(0, 1) = Chr(CharCode.Acknowledge))                 'chr(6)
            End If

        End Function


    End Class

    Public Class PumpIdentification
        Inherits Base

#Region " Constructor "
        Public Sub New()
            MyBase.InitializeCommand("1000B")
            MyBase.InitializeReadParameter(0)
            MyBase.InitializeWriteParameter(1)
            Me.Initialize()
        End Sub
#End Region

#Region " Property "
        Dim _Detected As Int16Item
        Public ReadOnly Property DetectedPumpId() As Int16Item
            Get
                Return Me._Detected
            End Get
        End Property

        Dim _Eeprom As Int16Item
        Public ReadOnly Property EepromPumpId() As Int16Item
            Get
                Return Me._Eeprom
            End Get
        End Property

        Dim _Amb As Int16Item
        Public ReadOnly Property AmbPumpId() As Int16Item
            Get
                Return Me._Amb
            End Get
        End Property

        Dim _Measured As Int16Item
        Public ReadOnly Property MeasuredPumpId() As Int16Item
            Get
                Return Me._Measured
            End Get
        End Property

        ''' <summary>
        ''' This always returns an empty string and is not filled by SetReadAnswer.
        ''' </summary>
        Public ReadOnly Property InitializationCodeOfDetectedId() As String
            Get
                Return String.Empty
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Each call replaces the four ID items with new instances, so any previously read values
        ''' are lost.
        ''' </summary>
        Public Overloads Sub Initialize()
            MyBase.Initialize()
            Me._Detected = New Int16Item(1)
            Me._Eeprom = New Int16Item(1)
            Me._Amb = New Int16Item(1)
            Me._Measured = New Int16Item(1)
        End Sub


        Public Overloads Function SetReadAnswer(ByVal s As String) As Boolean

            Dim i As Integer = Me.WriteCommand.Length
            ' 16 is four 4-character ID fields past the prefix.
            If (s Is Nothing) OrElse (s.Length < (i + 16)) Then
                Return False
            ElseIf s.Substring(0, i) <> Me.WriteCommand Then
                Return False
            Else
                Me.ReadString = s.Substring(i)
                ' The fields are read in a fixed order: detected, EEPROM, Amb, measured. If n is
                ' the prefix length, measured occupies characters n+12 to n+15.
                Me._Detected.Set(s.Substring(i, 4), True)                                   ' 16 bits => 4 digits: 0000-FFFF
                i += 4
                Me._Eeprom.Set(s.Substring(i, 4), True)                                     ' 16 bits => 4 digits: 0000-FFFF
                i += 4
                Me._Amb.Set(s.Substring(i, 4), True)                                        ' 16 bits => 4 digits: 0000-FFFF
                i += 4
                Me._Measured.Set(s.Substring(i, 4), True)                                   ' 16 bits => 4 digits: 0000-FFFF
                i += 4
                Return True
            End If

        End Function

        Public Overloads Function SetWriteReply(ByVal s As String) As Boolean

            ' An empty reply returns False before Substring is called, since Substring(0, 1) would
            ' throw on a zero-length string.
            If (s Is Nothing) OrElse (s.Length = 0) Then
                Return False
            Else
                Me.WriteString = s
                Return (s.Substring(0, 1) = Chr(CharCode.Acknowledge))                  'chr(6)
            End If

        End Function


    End Class

    Public Class AutotestStatus
        Inherits Base

#Region " Constructor "
        Public Sub New()
            MyBase.InitializeCommand("10010")
            MyBase.InitializeReadParameter(0)
            MyBase.InitializeWriteParameter(1)
            Me.Initialize()
        End Sub
#End Region

#Region " Property "
        Dim _St() As ByteItem
        Public ReadOnly Property Status() As ByteItem()
            Get
                Return Me._St
            End Get
        End Property
        Public ReadOnly Property Status(ByVal Index As Integer) As ByteItem
            Get
                Return Me._St(Index)
            End Get
        End Property
#End Region

        Public Overloads Sub Initialize()
            MyBase.Initialize()
            ' Four status entries are allocated, each parsed from two characters.
            Array.Resize(Me._St, 4)
            For i As Integer = 0 To Me._St.Length - 1
                Me._St(i) = New ByteItem(1)
            Next
        End Sub


        Public Overloads Function SetReadAnswer(ByVal s As String) As Boolean

            Dim i As Integer = Me.WriteCommand.Length
            ' Here the required length is derived from the array, so four entries need 4 × 2 = 8
            ' characters after the prefix. Resizing _St in Initialize keeps this check consistent.
            If (s Is Nothing) OrElse (s.Length < (i + (Me._St.Length * 2))) Then
                Return False
            ElseIf s.Substring(0, i) <> Me.WriteCommand Then
                Return False
            Else
                Me.ReadString = s.Substring(i)
                ' Entry ii reads characters n+2·ii to n+2·ii+1. For example, entry 3 reads n+6 and
                ' n+7.
                For ii As Integer = 0 To Me._St.Length - 1
                    Me._St(ii).Set(s.Substring(i, 2), True)
                    i += 2
                Next
                Return True
            End If

        End Function

        Public Overloads Function SetWriteReply(ByVal s As String) As Boolean

            If (s Is Nothing) OrElse (s.Length = 0) Then
                Return False
            Else
                Me.WriteString = s
                ' Unlike the other two classes, a negative acknowledge also returns True. True
                ' therefore means a recognised reply rather than an accepted write. Callers must
                ' inspect WriteString to tell the two apart.
                Return (s.Substring(0, 1) = Chr(CharCode.Acknowledge)) OrElse _
                       (s.Substring(0, 1) = Chr(CharCode.NotAcknowledge))                        'chr(6)  chr(21)
            End If

        End Function


    End Class


End Namespace
