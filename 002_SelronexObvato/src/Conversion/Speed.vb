Namespace Conversion
''' <summary>
''' Converts a frequency in Hz to rpm rounded to a fixed step. There is one Double implementation
''' per step size, plus thin overloads for other numeric and string inputs.
''' </summary>
Public Class Speed

#Region "Constructor"

#End Region

#Region "Method"

    Public Shared Function HzToRpm500(ByVal Hz As Double) As Integer

        Dim sMaxHz As Double = Convert.ToDouble(4294967)
        ' Multiplies by 60 for rpm and adds half a step, so the integer division below rounds to
        ' the nearest 500. 10 Hz gives 850, and 850 \ 500 = 1, so 500; 13 Hz gives 1030, so 1000.
        Dim sNewHz As Double = Hz * 60 + 250

        If sNewHz > sMaxHz Then
            ' The cap 4294967 itself rounds down to 4294500, the largest possible result.
            sNewHz = sMaxHz
        End If

        ' The \ operator converts both Doubles to Long, rounding half to even, and then divides
        ' with truncation.
        HzToRpm500 = CInt((sNewHz \ 500) * 500)

    End Function
    ''' <summary>
    ''' Every non-Double overload widens its argument to Double and calls the Double version, so all
    ''' overloads share the same rounding and cap.
    ''' </summary>
    Public Shared Function HzToRpm500(ByVal Hz As Single) As Integer
        HzToRpm500 = HzToRpm500(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm500(ByVal Hz As ULong) As Integer
        HzToRpm500 = HzToRpm500(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm500(ByVal Hz As Long) As Integer
        HzToRpm500 = HzToRpm500(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm500(ByVal Hz As UInteger) As Integer
        HzToRpm500 = HzToRpm500(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm500(ByVal Hz As Integer) As Integer
        HzToRpm500 = HzToRpm500(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm500(ByVal Hz As UShort) As Integer
        HzToRpm500 = HzToRpm500(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm500(ByVal Hz As Short) As Integer
        HzToRpm500 = HzToRpm500(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm500(ByVal Hz As Byte) As Integer
        HzToRpm500 = HzToRpm500(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm500(ByVal Hz As SByte) As Integer
        HzToRpm500 = HzToRpm500(Convert.ToDouble(Hz))
    End Function
    ''' <summary>
    ''' TryParse uses the current culture. Text that does not parse leaves Num at 0, which converts
    ''' to 0 rpm.
    ''' </summary>
    Public Shared Function HzToRpm500(ByVal Hz As String) As Integer
        Dim Num As Double = 0

        Double.TryParse(Hz, Num)
        HzToRpm500 = HzToRpm500(Num)
    End Function

    Public Shared Function HzToRpm5000(ByVal Hz As Double) As Integer

        Dim sMaxHz As Double = Convert.ToDouble(429496)
        ' Same scheme with a 5000 step: 100 Hz gives 6000 + 2500 = 8500, and 8500 \ 5000 = 1, so
        ' 5000. The cap 429496 gives at most 425000.
        Dim sNewHz As Double = Hz * 60 + 2500

        If sNewHz > sMaxHz Then
            sNewHz = sMaxHz
        End If

        HzToRpm5000 = CInt((sNewHz \ 5000) * 5000)

    End Function
    Public Shared Function HzToRpm5000(ByVal Hz As Single) As Integer
        HzToRpm5000 = HzToRpm5000(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm5000(ByVal Hz As ULong) As Integer
        HzToRpm5000 = HzToRpm5000(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm5000(ByVal Hz As Long) As Integer
        HzToRpm5000 = HzToRpm5000(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm5000(ByVal Hz As UInteger) As Integer
        HzToRpm5000 = HzToRpm5000(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm5000(ByVal Hz As Integer) As Integer
        HzToRpm5000 = HzToRpm5000(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm5000(ByVal Hz As UShort) As Integer
        HzToRpm5000 = HzToRpm5000(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm5000(ByVal Hz As Short) As Integer
        HzToRpm5000 = HzToRpm5000(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm5000(ByVal Hz As Byte) As Integer
        HzToRpm5000 = HzToRpm5000(Convert.ToDouble(Hz))
    End Function
    Public Shared Function HzToRpm5000(ByVal Hz As SByte) As Integer
        HzToRpm5000 = HzToRpm5000(Convert.ToDouble(Hz))
    End Function
    ''' <summary>
    ''' Text that does not parse also gives 0 here, since 2500 \ 5000 is 0.
    ''' </summary>
    Public Shared Function HzToRpm5000(ByVal Hz As String) As Integer
        Dim Num As Double = 0

        Double.TryParse(Hz, Num)
        HzToRpm5000 = HzToRpm5000(Convert.ToDouble(Num))
    End Function

#End Region

End Class
End Namespace
