' Reads rotor vibration for command "00008" as R and Q component pairs, one pair for each value of
' the Item.Amb.Vib enumeration, and derives a magnitude from each pair. Initialize sizes the three
' parallel arrays from the enumeration, so the indexed properties take an enum value as the array
' index. SetReadAnswer reads each pair in order, R then Q. It stores the computed magnitude in
' Vibration at the same index.
Namespace Protocol.Structure.N0
  Public Class RotorVibration : Inherits Base

    Private _VibR() As Item.Int16Item
    Private _VibQ() As Item.Int16Item
    Private _Calc() As Double

    Public Sub New()
      MyBase.New()
      InitializeCommand("00008")
      InitializeReadParameter(0)
      InitializeWriteParameter(0)
      Initialize()
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property VibR() As Item.Int16Item()
      Get
        Return _VibR
      End Get
    End Property

    Public ReadOnly Property VibR(ByVal Index As Item.Amb.Vib) As Item.Int16Item
      Get
        Return _VibR(Index)
      End Get
    End Property

    Public ReadOnly Property VibQ() As Item.Int16Item()
      Get
        Return _VibQ
      End Get
    End Property

    Public ReadOnly Property VibQ(ByVal Index As Item.Amb.Vib) As Item.Int16Item
      Get
        Return _VibQ(Index)
      End Get
    End Property

    Public ReadOnly Property Vibration() As Double()
      Get
        Return _Calc
      End Get
    End Property

    Public ReadOnly Property Vibration(ByVal Index As Item.Amb.Vib) As Double
      Get
        Return _Calc(Index)
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      Dim i As Integer = [Enum].GetValues(GetType(Item.Amb.Vib)).Length
      Array.Resize(_VibR, i)
      For j As Integer = 0 To _VibR.Length - 1
        ' SpeedItem objects are stored in the Int16Item arrays; the parsing below uses only their
        ' Set and Signed members.
        _VibR(j) = New Item.SpeedItem(1.0)
      Next
      Array.Resize(_VibQ, i)
      For j As Integer = 0 To _VibQ.Length - 1
        _VibQ(j) = New Item.SpeedItem(1.0)
      Next
      Array.Resize(_Calc, i)
      For j As Integer = 0 To _Calc.Length - 1
        _Calc(j) = 0
      Next
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing Then
        Return False
      ElseIf s.Length < i + 24 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ReadString = s.Substring(i)

      For j As Integer = 0 To _VibR.Length - 1
        _VibR(j).Set(s.Substring(i, 4), True)
        i += 4

        _VibQ(j).Set(s.Substring(i, 4), True)
        i += 4

        ' The signed values are used, so a negative component still adds to the magnitude once
        ' squared.
        _Calc(j) = CalculateVibration(_VibR(j).Signed, _VibQ(j).Signed)
      Next

      Return True
    End Function
#End Region

#Region "Command Write Parameter Operation"
    Public Function SetWriteReply(ByVal s As String) As Boolean
      If s Is Nothing OrElse s.Length = 0 Then
        Return False
      End If

      WriteString = s
      Return (s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge))
    End Function
#End Region

#Region "Calculate Specific Value"
    ''' <summary>
    ''' Returns twice the length of the vector (r, q); for r = 3 and q = 4 that is 2 × √(9 + 16) =
    ''' 10.
    ''' </summary>
    Private Function CalculateVibration(ByVal r As Short, _
            ByVal q As Short) As Double
      Return 2 * Math.Sqrt(Math.Pow(Convert.ToDouble(r), 2) + Math.Pow(Convert.ToDouble(q), 2))
    End Function
#End Region

  End Class
End Namespace
