' Parses fixed-width text replies for three commands into typed items: a threshold table, a pump
' identification table and a failure recorder holding 45 records. Each SetReadAnswer checks that
' the reply is long enough and begins with the command text from the base class. It then walks a
' running offset through the reply, handing each item its slice: 4 characters for 16-bit items, 2
' for byte items, and 8 for the 32-bit and minute items. Each SetWriteReply keeps the reply in
' WriteString and succeeds only when the reply begins with the acknowledge character. The order of
' the parsing steps is the order of fields in the reply, so adding, removing or moving a field
' shifts every later field and must be matched in the length checks.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices.Marshal
Imports Selronex.Obvato.Item
Imports Selronex.Obvato.Item.Amb
Imports Selronex.Obvato.Item.Motor

Namespace Protocol.Structure.N1

    ' <summary> Measure89Threshold </summary>
    Public Class Measure89Threshold

        Inherits Base

        ''' <summary>
        ''' Sets the command code and zero read and write parameters on the base before Initialize
        ''' runs, so every item and array exists as soon as the object is built.
        ''' </summary>
        Public Sub New()
            MyBase.InitializeCommand("10105")
            MyBase.InitializeReadParameter(0)
            MyBase.InitializeWriteParameter(0)
            Initialize()
        End Sub

        ''' <summary>
        ''' Holds one limit per Axis member, because Initialize sizes the array from the enum's
        ''' member count; each extra Axis member adds 4 characters to the expected reply.
        ''' </summary>
        Private _Dist() As Int16Item    ' External disturbance limit.
        Public ReadOnly Property DisturbanceLimit() As Int16Item()
            Get
                Return _Dist
            End Get
        End Property
        ''' <summary>
        ''' Index is converted to its integer value and used directly as the array index, so it must
        ''' be below the Axis member count; this holds when the enum values run from 0 without gaps.
        ''' </summary>
        Public ReadOnly Property DisturbanceLimit(ByVal Index As Axis) As Int16Item
            Get
                Return _Dist(CInt(Index))
            End Get
        End Property
        ''' <summary>
        ''' Sized from the Vib member count in the same way, and the indexed ImbalanceLimit overload
        ''' follows the same index rule with Vib values.
        ''' </summary>
        Private _Imb() As Int16Item     ' Unbalance.
        Public ReadOnly Property ImbalanceLimit() As Int16Item()
            Get
                Return _Imb
            End Get
        End Property
        Public ReadOnly Property ImbalanceLimit(ByVal Index As Vib) As Int16Item
            Get
                Return _Imb(CInt(Index))
            End Get
        End Property
        ''' <summary>
        ''' These public fields are reassigned by Initialize, so a reference taken before a later
        ''' Initialize call keeps pointing at the old item and no longer sees replies.
        ''' </summary>
        Public AmbOverCurrentRadial As Int16Item
        Public AmbOverCurrentAxial As Int16Item
        Private _SpeedMax As SpeedItem
        Public ReadOnly Property SpeedMaximumLimit() As SpeedItem
            Get
                Return _SpeedMax
            End Get
        End Property
        Private _SpeedMin As SpeedItem
        Public ReadOnly Property SpeedMinimumLimit() As SpeedItem
            Get
                Return _SpeedMin
            End Get
        End Property
        ''' <summary>
        ''' Declared with three elements, but Initialize resizes the array to the Phase member
        ''' count, while the three accessors below always read indices 0, 1 and 2.
        ''' </summary>
        Public RatingMotorCurrent(2) As Int16Item   ' 0:Accel 1:Normal 2:Brake
        Public ReadOnly Property RatingMotorCurrentAccel() As Int16Item
            Get
                Return RatingMotorCurrent(0)
            End Get
        End Property
        Public ReadOnly Property RatingMotorCurrentNormal() As Int16Item
            Get
                Return RatingMotorCurrent(1)
            End Get
        End Property
        Public ReadOnly Property RatingMotorCurrentBrake() As Int16Item
            Get
                Return RatingMotorCurrent(2)
            End Get
        End Property
        Public PowerFailureSet As Int16Item
        Public PowerFailureReset As Int16Item
        Public OverVoltageSet As Int16Item
        Public OverVoltageReset As Int16Item
        Public UnderVoltageSet As Int16Item
        Public UnderVoltageReset As Int16Item
        Public MotorOverheatSet As Int16Item
        Public MotorOverheatReset As Int16Item
        Public CtrlOverheatSet As Int16Item
        Public CtrlOverheatReset As Int16Item
        Public BasePlateOverheatSet As Int16Item
        Public BasePlateOverheatReset As Int16Item
        Public Overspeed1Set As SpeedItem
        Public Overspeed2Set As SpeedItem
        ''' <summary>
        ''' The only 32-bit item in the reply and the last field of the layout, which is why the
        ''' length check adds 8 characters for it instead of 4.
        ''' </summary>
        Public WarningPumpRumTime As Int32Item

        ''' <summary>
        ''' Calls the base Initialize first and then builds a fresh item for every field. Each item
        ''' is given its own constructor value (1 or 10), and a new field needs its value chosen the
        ''' same way.
        ''' </summary>
        Public Overloads Sub Initialize()
            MyBase.Initialize()
            ' Enum.GetValues length minus one is the upper bound, giving one slot per member; with
            ' 3 members the bound is 2. Preserve keeps old elements, but the loop below replaces
            ' every element, so no value from an earlier read survives.
            ReDim Preserve _Dist(CInt([Enum].GetValues(GetType(Axis)).Length - 1))
            For i As Integer = 0 To _Dist.Length - 1
                _Dist(i) = New Int16Item(1)
            Next
            ReDim Preserve _Imb(CInt([Enum].GetValues(GetType(Vib)).Length - 1))
            For i As Integer = 0 To _Imb.Length - 1
                _Imb(i) = New Int16Item(1)
            Next
            AmbOverCurrentRadial = New Int16Item(10)
            AmbOverCurrentAxial = New Int16Item(10)
            _SpeedMax = New SpeedItem(10)
            _SpeedMin = New SpeedItem(10)
            ' Resizes the array declared with bound 2 to the Phase member count; with exactly
            ' three Phase members the size stays at three.
            ReDim Preserve RatingMotorCurrent(CInt([Enum].GetValues(GetType(Phase)).Length - 1))
            For i As Integer = 0 To RatingMotorCurrent.Length - 1
                RatingMotorCurrent(i) = New Int16Item(10)
            Next
            PowerFailureSet = New Int16Item(10)
            PowerFailureReset = New Int16Item(10)
            OverVoltageSet = New Int16Item(10)
            OverVoltageReset = New Int16Item(10)
            UnderVoltageSet = New Int16Item(10)
            UnderVoltageReset = New Int16Item(10)
            MotorOverheatSet = New Int16Item(1)
            MotorOverheatReset = New Int16Item(1)
            CtrlOverheatSet = New Int16Item(1)
            CtrlOverheatReset = New Int16Item(1)
            BasePlateOverheatSet = New Int16Item(1)
            BasePlateOverheatReset = New Int16Item(1)
            Overspeed1Set = New SpeedItem(10)
            Overspeed2Set = New SpeedItem(10)
            WarningPumpRumTime = New Int32Item(1)
        End Sub

        Public Function SetReadAnswer(ByVal s As String) As Boolean
            ' The 18 counts the single 4-character fields: two over-current fields, two speed
            ' limits, twelve set/reset values and two overspeed values. The trailing 8 is the
            ' run-time field. With 3 Axis, 3 Vib and 3 Phase members, a reply needs the command
            ' plus (9 + 18) * 4 + 8 = 116 characters.
            Dim i As Integer = WriteCommand.Length
            ' The length check covers the command plus the full field layout, so a shorter reply
            ' is rejected before any field is read.
            If (s Is Nothing) OrElse (s.Length < (i + (_Dist.Length + _Imb.Length + RatingMotorCurrent.Length + 18) * 4 + 8)) Then
                Return False
            ElseIf s.Substring(0, i) <> WriteCommand Then
                Return False
            End If
            ' ReadString keeps everything after the command. Characters beyond the parsed layout
            ' are accepted and simply not read.
            ReadString = s.Substring(i)
            For n As Integer = 0 To _Dist.Length - 1
                ' A rejected reply has already returned, so from here every item is overwritten,
                ' in declaration order, with i advancing by each slice's width.
                _Dist(n).Set(s.Substring(i, 4), True)
                i += 4
            Next
            For n As Integer = 0 To _Imb.Length - 1
                _Imb(n).Set(s.Substring(i, 4), True)
                i += 4
            Next
            AmbOverCurrentRadial.Set(s.Substring(i, 4), True)
            i += 4
            AmbOverCurrentAxial.Set(s.Substring(i, 4), True)
            i += 4
            _SpeedMax.Set(s.Substring(i, 4), True)
            i += 4
            _SpeedMin.Set(s.Substring(i, 4), True)
            i += 4
            For n As Integer = 0 To RatingMotorCurrent.Length - 1
                RatingMotorCurrent(n).Set(s.Substring(i, 4), True)
                i += 4
            Next
            PowerFailureSet.Set(s.Substring(i, 4), True)
            i += 4
            PowerFailureReset.Set(s.Substring(i, 4), True)
            i += 4
            OverVoltageSet.Set(s.Substring(i, 4), True)
            i += 4
            OverVoltageReset.Set(s.Substring(i, 4), True)
            i += 4
            UnderVoltageSet.Set(s.Substring(i, 4), True)
            i += 4
            UnderVoltageReset.Set(s.Substring(i, 4), True)
            i += 4
            MotorOverheatSet.Set(s.Substring(i, 4), True)
            i += 4
            MotorOverheatReset.Set(s.Substring(i, 4), True)
            i += 4
            CtrlOverheatSet.Set(s.Substring(i, 4), True)
            i += 4
            CtrlOverheatReset.Set(s.Substring(i, 4), True)
            i += 4
            BasePlateOverheatSet.Set(s.Substring(i, 4), True)
            i += 4
            BasePlateOverheatReset.Set(s.Substring(i, 4), True)
            i += 4
            Overspeed1Set.Set(s.Substring(i, 4), True)
            i += 4
            Overspeed2Set.Set(s.Substring(i, 4), True)
            i += 4
            WarningPumpRumTime.Set(s.Substring(i, 8), True)
            i += 8
            Return True
        End Function

        ''' <summary>
        ''' Success depends only on the first character. The whole reply is stored in WriteString
        ''' even when it is not an acknowledge, while a null or empty reply returns False and leaves
        ''' WriteString unchanged.
        ''' </summary>
        Public Function SetWriteReply(ByVal s As String) As Boolean
            If (s Is Nothing) OrElse (s.Length = 0) Then
                Return False
            End If
            WriteString = s
            Return (s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge))
        End Function

    End Class

    ' <summary> PumpIdTable </summary>
    Public Class PumpIdTable

        Inherits Base

        ''' <summary>
        ''' Same setup order as the threshold class, with its own command code and zero read and
        ''' write parameters.
        ''' </summary>
        Public Sub New()
            MyBase.InitializeCommand("10106")
            MyBase.InitializeReadParameter(0)
            MyBase.InitializeWriteParameter(0)
            Initialize()
        End Sub

        ''' <summary>
        ''' Entry count from the reply; it also decides how many 20-character entries the parser
        ''' expects after it.
        ''' </summary>
        Private _Num As Int16Item
        Public ReadOnly Property Num() As Int16Item
            Get
                Return _Num
            End Get
        End Property

        ''' <summary>
        ''' One table entry of 20 characters: three 4-character items followed by an 8-character
        ''' description.
        ''' </summary>
        Public Class Info
            Private _Center As Int16Item
            Public ReadOnly Property CenterValue() As Int16Item
                Get
                    Return _Center
                End Get
            End Property
            Private _Lower As Int16Item
            Public ReadOnly Property LowerLimit() As Int16Item
                Get
                    Return _Lower
                End Get
            End Property
            Private _Upper As Int16Item
            Public ReadOnly Property UpperLimit() As Int16Item
                Get
                    Return _Upper
                End Get
            End Property
            Private _Description As String
            Public ReadOnly Property Description() As String
                Get
                    Return _Description
                End Get
            End Property
            Public Sub New()
                Initialize()
            End Sub
            Public Sub Initialize()
                _Center = New Int16Item(1)
                _Lower = New Int16Item(1)
                _Upper = New Int16Item(1)
                _Description = String.Empty
            End Sub
            ''' <summary>
            ''' Offsets are relative to the string passed in, which PumpIdTable always cuts to
            ''' exactly 20 characters. A shorter string returns False before any field changes.
            ''' </summary>
            Public Function SetReadAnswer(ByVal s As String) As Boolean
                Dim i As Integer = 0
                If (s Is Nothing) OrElse (s.Length < 20) Then
                    Return False
                End If
                _Center.Set(s.Substring(i, 4), True)
                i += 4
                _Lower.Set(s.Substring(i, 4), True)
                i += 4
                _Upper.Set(s.Substring(i, 4), True)
                i += 4
                ' The description keeps the 8 characters exactly as received, with no conversion
                ' or trimming.
                _Description = s.Substring(i, 8)
                i += 8
                Return True
            End Function
        End Class

        ''' <summary>
        ''' Rebuilt on each successful read. The indexed ID property uses list indexing, so an index
        ''' at or beyond Count throws.
        ''' </summary>
        Private _ID As List(Of Info)
        Public ReadOnly Property ID(ByVal Index As Integer) As Info
            Get
                Return _ID(Index)
            End Get
        End Property
        Public ReadOnly Property ID() As List(Of Info)
            Get
                Return _ID
            End Get
        End Property

        ''' <summary>
        ''' After the base Initialize, replaces Num and the list with new objects, leaving the table
        ''' empty until a reply is parsed.
        ''' </summary>
        Public Overloads Sub Initialize()
            MyBase.Initialize()
            _Num = New Int16Item(1)
            _ID = New List(Of Info)
        End Sub

        ''' <summary>
        ''' Reads a 4-character count and then that many 20-character entries laid end to end after
        ''' it.
        ''' </summary>
        Public Function SetReadAnswer(ByVal s As String) As Boolean
            Dim i As Integer = WriteCommand.Length
            ' This length check covers only the count. The entries are checked once the count
            ' is known.
            If (s Is Nothing) OrElse (s.Length < (i + 4)) Then
                Return False
            ElseIf s.Substring(0, i) <> WriteCommand Then
                Return False
            End If
            ReadString = s.Substring(i)
            ' Num and ReadString are updated before the entry length check. If that check then
            ' fails, both already reflect the new reply while the list still holds the previous
            ' entries.
            _Num.Set(s.Substring(i, 4), True)
            i += 4
            ' A count of 2 needs the command plus 4 + 2 * 20 = 44 characters.
            If s.Length < (i + _Num.Unsigned * 4 * 5) Then
                Return False
            End If

            ' Clearing happens only after both checks pass. Each entry is a new Info, so Info
            ' objects handed out earlier keep their old values.
            _ID.Clear()
            ' A count of zero skips the loop and leaves the list empty. The entry result is not
            ' checked, because the length check above already guarantees every 20-character slice.
            If _Num.Unsigned > 0 Then
                For n As Integer = 0 To _Num.Unsigned - 1
                    _ID.Add(New Info)
                    _ID(n).SetReadAnswer(s.Substring(i, 4 * 5))
                    i += 4 * 5
                Next
            End If

            Return True
        End Function

        Public Function SetWriteReply(ByVal s As String) As Boolean
            If (s Is Nothing) OrElse (s.Length = 0) Then
                Return False
            End If
            WriteString = s
            Return (s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge))
        End Function

    End Class

    ' <summary> 89 FailureRecorder </summary>
    Public Class FailureRecorder89

        Inherits Base

        ''' <summary>
        ''' One failure record of 128 characters: two 2-character mode bytes, then 4-character items
        ''' in declaration order. The exception is the currents, whose plus and minus values
        ''' alternate per index. The total is 4 + 5*4 + 3*4 + 10*4 + 2*4 + 7*4 + 4*4 = 128.
        ''' </summary>
        Public Class ItemFailureRecorder89
            Public OpModeSv As ByteItem
            Public OpModeMd As ByteItem
            Public Peak() As Int16Item
            Public Vib() As Int16Item
            Public CurrentPlus() As Int16Item
            Public CurrentMinus() As Int16Item
            Public AmbSpeed As SpeedItem
            Public MdSpeed As SpeedItem
            Public LinkCurrent As Int16Item
            Public LinkVoltage As Int16Item
            Public MotorTemp As Int16Item
            Public CtrlTemp As Int16Item
            Public BasePlateTemp As Int16Item
            Public RelayInfo As Int16Item
            Public Opt As Int16Item
            Public Reserved() As Int16Item
            Public Sub New()
                OpModeSv = New ByteItem(1)
                OpModeMd = New ByteItem(1)
                ' Peak, CurrentPlus and CurrentMinus are filled in one loop bounded by Peak's
                ' length, so all three must stay the same size.
                ReDim Peak(4)
                ReDim CurrentPlus(4)
                ReDim CurrentMinus(4)
                For i As Integer = 0 To Peak.Length - 1
                    Peak(i) = New Int16Item(10)
                    CurrentPlus(i) = New Int16Item(1000)
                    CurrentMinus(i) = New Int16Item(1000)
                Next
                ReDim Vib(2)
                For i As Integer = 0 To Vib.Length - 1
                    Vib(i) = New Int16Item(10)
                Next
                AmbSpeed = New SpeedItem(10)
                MdSpeed = New SpeedItem(10)
                LinkCurrent = New Int16Item(10)
                LinkVoltage = New Int16Item(10)
                MotorTemp = New Int16Item(1)
                CtrlTemp = New Int16Item(1)
                BasePlateTemp = New Int16Item(1)
                RelayInfo = New Int16Item(1)
                Opt = New Int16Item(1)
                ReDim Reserved(3)
                For i As Integer = 0 To Reserved.Length - 1
                    Reserved(i) = New Int16Item(1)
                Next
            End Sub
            ''' <summary>
            ''' Has no length check. The string must hold all 128 characters, or Substring throws;
            ''' FailureRecorder89 always passes exactly 128.
            ''' </summary>
            Public Sub SetReadAnswer(ByVal s As String)
                Dim i As Integer = 0
                OpModeSv.Set(s.Substring(i, 2), True)
                i += 2
                OpModeMd.Set(s.Substring(i, 2), True)
                i += 2
                For n As Integer = 0 To Peak.Length - 1
                    Peak(n).Set(s.Substring(i, 4), True)
                    i += 4
                Next
                For n As Integer = 0 To Vib.Length - 1
                    Vib(n).Set(s.Substring(i, 4), True)
                    i += 4
                Next
                ' Reads plus then minus for the same index, so the reply order is plus 0, minus 0,
                ' plus 1, minus 1, and so on.
                For n As Integer = 0 To CurrentPlus.Length - 1
                    CurrentPlus(n).Set(s.Substring(i, 4), True)
                    i += 4
                    CurrentMinus(n).Set(s.Substring(i, 4), True)
                    i += 4
                Next
                AmbSpeed.Set(s.Substring(i, 4), True)
                i += 4
                MdSpeed.Set(s.Substring(i, 4), True)
                i += 4
                LinkCurrent.Set(s.Substring(i, 4), True)
                i += 4
                LinkVoltage.Set(s.Substring(i, 4), True)
                i += 4
                MotorTemp.Set(s.Substring(i, 4), True)
                i += 4
                CtrlTemp.Set(s.Substring(i, 4), True)
                i += 4
                BasePlateTemp.Set(s.Substring(i, 4), True)
                i += 4
                RelayInfo.Set(s.Substring(i, 4), True)
                i += 4
                Opt.Set(s.Substring(i, 4), True)
                i += 4
                For n As Integer = 0 To Reserved.Length - 1
                    Reserved(n).Set(s.Substring(i, 4), True)
                    i += 4
                Next
            End Sub
            ''' <summary>
            ''' Returns 33 column names joined by Delimiter with no delimiter after the last. They
            ''' line up one for one with GetItemValue's columns, so a change in one must be matched
            ''' in the other.
            ''' </summary>
            Public Shared Function GetItemName(ByVal Delimiter As Char) As String
                Dim s As New System.Text.StringBuilder
                s.Append("OpModeSv") : s.Append(Delimiter)
                s.Append("OpModeMd") : s.Append(Delimiter)
                s.Append("PeakXh[um]") : s.Append(Delimiter)
                s.Append("PeakYh[um]") : s.Append(Delimiter)
                s.Append("PeakXb[um]") : s.Append(Delimiter)
                s.Append("PeakYb[um]") : s.Append(Delimiter)
                s.Append("PeakZ[um]") : s.Append(Delimiter)
                s.Append("VibH[um]") : s.Append(Delimiter)
                s.Append("VibB[um]") : s.Append(Delimiter)
                s.Append("VibZ[um]") : s.Append(Delimiter)
                s.Append("CurrentXh+[A]") : s.Append(Delimiter)
                s.Append("CurrentXh-[A]") : s.Append(Delimiter)
                s.Append("CurrentYh+[A]") : s.Append(Delimiter)
                s.Append("CurrentYh-[A]") : s.Append(Delimiter)
                s.Append("CurrentXb+[A]") : s.Append(Delimiter)
                s.Append("CurrentXb-[A]") : s.Append(Delimiter)
                s.Append("CurrentYb+[A]") : s.Append(Delimiter)
                s.Append("CurrentYb-[A]") : s.Append(Delimiter)
                s.Append("CurrentZ+[A]") : s.Append(Delimiter)
                s.Append("CurrentZ-[A]") : s.Append(Delimiter)
                s.Append("AmpSpeed[Hz]") : s.Append(Delimiter)
                s.Append("MdSpeed[Hz]") : s.Append(Delimiter)
                s.Append("LinkCurrent[A]") : s.Append(Delimiter)
                s.Append("LinkVoltage[V]") : s.Append(Delimiter)
                s.Append("PumpTemp[deg.C]") : s.Append(Delimiter)
                s.Append("CtrlTemp[deg.C]") : s.Append(Delimiter)
                s.Append("BasePlateTemp[deg.C]") : s.Append(Delimiter)
                s.Append("RelayInfo") : s.Append(Delimiter)
                s.Append("Opt") : s.Append(Delimiter)
                s.Append("Reserved0") : s.Append(Delimiter)
                s.Append("Reserved1") : s.Append(Delimiter)
                s.Append("Reserved2") : s.Append(Delimiter)
                s.Append("Reserved3")
                Return s.ToString
            End Function
            ''' <summary>
            ''' Builds one row in the same column order as the names. Peaks use signed divided
            ''' values with one decimal; vibrations, speeds and link values use unsigned divided
            ''' values with one decimal; currents use two decimals; temperatures use signed whole
            ''' values; the rest use unsigned values. Numbers format with the current culture's
            ''' decimal mark.
            ''' </summary>
            Public Function GetItemValue(ByVal Delimiter As Char) As String
                Dim s As New System.Text.StringBuilder
                s.Append(OpModeSv.Unsigned.ToString) : s.Append(Delimiter)
                s.Append(OpModeMd.Unsigned.ToString) : s.Append(Delimiter)
                s.Append(Peak(0).SignedDivided.ToString("0.0")) : s.Append(Delimiter)
                s.Append(Peak(1).SignedDivided.ToString("0.0")) : s.Append(Delimiter)
                s.Append(Peak(2).SignedDivided.ToString("0.0")) : s.Append(Delimiter)
                s.Append(Peak(3).SignedDivided.ToString("0.0")) : s.Append(Delimiter)
                s.Append(Peak(4).SignedDivided.ToString("0.0")) : s.Append(Delimiter)
                s.Append(Vib(0).UnsignedDivided.ToString("0.0")) : s.Append(Delimiter)
                s.Append(Vib(1).UnsignedDivided.ToString("0.0")) : s.Append(Delimiter)
                s.Append(Vib(2).UnsignedDivided.ToString("0.0")) : s.Append(Delimiter)
                s.Append(CurrentPlus(0).UnsignedDivided.ToString("0.00")) : s.Append(Delimiter)
                s.Append(CurrentMinus(0).UnsignedDivided.ToString("0.00")) : s.Append(Delimiter)
                s.Append(CurrentPlus(1).UnsignedDivided.ToString("0.00")) : s.Append(Delimiter)
                s.Append(CurrentMinus(1).UnsignedDivided.ToString("0.00")) : s.Append(Delimiter)
                s.Append(CurrentPlus(2).UnsignedDivided.ToString("0.00")) : s.Append(Delimiter)
                s.Append(CurrentMinus(2).UnsignedDivided.ToString("0.00")) : s.Append(Delimiter)
                s.Append(CurrentPlus(3).UnsignedDivided.ToString("0.00")) : s.Append(Delimiter)
                s.Append(CurrentMinus(3).UnsignedDivided.ToString("0.00")) : s.Append(Delimiter)
                s.Append(CurrentPlus(4).UnsignedDivided.ToString("0.00")) : s.Append(Delimiter)
                s.Append(CurrentMinus(4).UnsignedDivided.ToString("0.00")) : s.Append(Delimiter)
                s.Append(AmbSpeed.UnsignedDivided.ToString("0.0")) : s.Append(Delimiter)
                s.Append(MdSpeed.UnsignedDivided.ToString("0.0")) : s.Append(Delimiter)
                s.Append(LinkCurrent.UnsignedDivided.ToString("0.0")) : s.Append(Delimiter)
                s.Append(LinkVoltage.UnsignedDivided.ToString("0.0")) : s.Append(Delimiter)
                s.Append(MotorTemp.Signed.ToString) : s.Append(Delimiter)
                s.Append(CtrlTemp.Signed.ToString) : s.Append(Delimiter)
                s.Append(BasePlateTemp.Signed.ToString) : s.Append(Delimiter)
                s.Append(RelayInfo.Unsigned.ToString) : s.Append(Delimiter)
                s.Append(Opt.Unsigned.ToString) : s.Append(Delimiter)
                s.Append(Reserved(0).Unsigned.ToString) : s.Append(Delimiter)
                s.Append(Reserved(1).Unsigned.ToString) : s.Append(Delimiter)
                s.Append(Reserved(2).Unsigned.ToString) : s.Append(Delimiter)
                s.Append(Reserved(3).Unsigned.ToString)
                Return s.ToString
            End Function
        End Class

        ''' <summary>
        ''' A configuration reply fills only the two config fields, and a record reply fills only
        ''' the message fields and records; each read leaves the other group as it was.
        ''' </summary>
        Private _FunctionConfig As Int16Item
        Private _StopTimeConfig As Int16Item
        Private _BlockNum As Int16Item
        Private _MsgNo As ByteItem
        Private _Concurrent As ByteItem
        Private _StopTime As Int16Item
        Private _PumpMin As MinuteItem
        Private _CtrlMin As MinuteItem
        ''' <summary>
        ''' 45 records of 128 characters each, which is the 5760 in the read length check.
        ''' </summary>
        Private _FailRecData() As ItemFailureRecorder89

        Public Sub New()
            ' Unlike the other two classes, the base Initialize runs before the command code and
            ' parameters are set, and every item is built directly here. The read parameter is 1
            ' and the write parameter is 2, where the classes above use 0 for both.
            MyBase.Initialize()
            MyBase.InitializeCommand("10109")
            MyBase.InitializeReadParameter(1)
            MyBase.InitializeWriteParameter(2)
            _FunctionConfig = New Int16Item(1)
            _StopTimeConfig = New Int16Item(1)
            _BlockNum = New Int16Item(1)
            _MsgNo = New ByteItem(1)
            _Concurrent = New ByteItem(1)
            _StopTime = New Int16Item(1)
            _PumpMin = New MinuteItem
            _CtrlMin = New MinuteItem
            ' Upper bound 9 * 5 - 1 = 44 gives 45 slots, and each slot is filled with a new
            ' record.
            ReDim Preserve _FailRecData(9 * 5 - 1)
            For i As Integer = 0 To _FailRecData.Length - 1
                _FailRecData(i) = New ItemFailureRecorder89
            Next
        End Sub

        Public ReadOnly Property FunctionConfig() As Int16Item
            Get
                Return _FunctionConfig
            End Get
        End Property
        Public ReadOnly Property StopTimeConfig() As Int16Item
            Get
                Return _StopTimeConfig
            End Get
        End Property
        Public ReadOnly Property BlockNumber() As Int16Item
            Get
                Return _BlockNum
            End Get
        End Property
        Public ReadOnly Property MessageNumber() As ByteItem
            Get
                Return _MsgNo
            End Get
        End Property
        Public ReadOnly Property Concurrent() As ByteItem
            Get
                Return _Concurrent
            End Get
        End Property
        Public ReadOnly Property StopTime() As Int16Item
            Get
                Return _StopTime
            End Get
        End Property
        Public ReadOnly Property PumpMinuteCounter() As MinuteItem
            Get
                Return _PumpMin
            End Get
        End Property
        Public ReadOnly Property CtrlMinuteCounter() As MinuteItem
            Get
                Return _CtrlMin
            End Get
        End Property
        Public ReadOnly Property FailureRecordData() As ItemFailureRecorder89()
            Get
                Return _FailRecData
            End Get
        End Property
        Public ReadOnly Property FailureRecordData(ByVal Index As Integer) As ItemFailureRecorder89
            Get
                Return _FailRecData(Index)
            End Get
        End Property

        ''' <summary>
        ''' Accepts three reply shapes, chosen by total length. Unlike the other parsers, it does
        ''' not update ReadString.
        ''' </summary>
        Public Function SetReadAnswer(ByVal s As String) As Boolean
            Dim i As Integer = WriteCommand.Length
            If (s Is Nothing) OrElse (s.Length < (i + 3 * 2)) Then
                Return False
            ElseIf s.Substring(0, i) <> WriteCommand Then
                Return False
            End If
            Dim n As Integer = s.Length
            ' Short shape: command, a 4-character block number, and "FF" as the message number;
            ' only the block and message numbers change.
            If n = i + 6 Then
                If s.Substring(i + 4, 2) <> "FF" Then : Return False : End If
            ElseIf n = i + 12 Then
                If s.Substring(i, 4) <> "FFFF" Then : Return False : End If
            Else
                ' Any other length must hold a 28-character header (4 block, 2 message, 2
                ' concurrent, 4 stop time, 8 and 8 minute counters) plus 45 * 128 = 5760 record
                ' characters. For example, the command plus 8 characters fails here, and longer
                ' replies pass with the excess ignored.
                If s.Length < (i + 28 + (5760 * 1)) Then : Return False : End If
            End If
            _BlockNum.Set(s.Substring(i, 4), True)
            i += 4
            ' The block number's Hex text chooses the branch. "FFFF" means the two configuration
            ' values follow, whichever length case passed above.
            If _BlockNum.Hex = "FFFF" Then
                _FunctionConfig.Set(s.Substring(i, 4), True)
                i += 4
                _StopTimeConfig.Set(s.Substring(i, 4), True)
                i += 4
            Else
                _MsgNo.Set(s.Substring(i, 2), True)
                i += 2
                ' A message number of "FF" ends the parse after 6 characters. Any other value
                ' reads the rest of the header and then all 45 records.
                If _MsgNo.Hex <> "FF" Then
                    _Concurrent.Set(s.Substring(i, 2), True)
                    i += 2
                    _StopTime.Set(s.Substring(i, 4), True)
                    i += 4
                    _PumpMin.Set(s.Substring(i, 8), True)
                    i += 8
                    _CtrlMin.Set(s.Substring(i, 8), True)
                    i += 8
                    ' Each record receives the next 128-character slice, so i finishes 28 + 5760
                    ' characters past the command.
                    For p As Integer = 0 To _FailRecData.Length - 1
                        _FailRecData(p).SetReadAnswer(s.Substring(i, 64 * 2))
                        i += 64 * 2
                    Next
                End If
            End If
            Return True
        End Function

        ''' <summary>
        ''' Same acknowledge rule as the other classes: the first character decides, and the whole
        ''' reply is kept in WriteString.
        ''' </summary>
        Public Function SetWriteReply(ByVal s As String) As Boolean
            If (s Is Nothing) OrElse (s.Length = 0) Then
                Return False
            End If
            WriteString = s
            Return (s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge))
        End Function

    End Class

End Namespace
