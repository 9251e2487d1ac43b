' Shared look-and-feel values for the forms: Segoe UI fonts, strip and failure-message colours,
' and the blink period of failure text.
Imports System.Drawing
Imports System.Windows.Forms

Namespace UI
Public Class Base

#Region " Functions "

#Region " Properties "

#End Region

#Region " Methods "

#End Region

#End Region

#Region " Public "

#Region " Fonts "

    ''' <summary>
    ''' Builds a new Font on every call, 9 points by default, so each caller owns and disposes what
    ''' it gets.
    ''' </summary>
    Public Shared ReadOnly Property [Font](ByVal Style As FontStyle, Optional ByVal Size As Single = 9) As Font
        Get
            Return New Font("Segoe UI", Size, Style)
        End Get
    End Property

    Public Shared ReadOnly Property [Font](Optional ByVal Size As Single = 9) As Font
        Get
            Return [Font](FontStyle.Regular, Size)
        End Get
    End Property

#End Region

#Region " Colors "

    Public Shared ReadOnly Property MenuStripColor() As Color
        Get
            ' Menu and status strips use the same opaque colour through separate properties, so
            ' either can change alone.
            Return Color.FromArgb(CInt(Byte.MaxValue), &HEC, &HE8, &HE8)
        End Get
    End Property

    Public Shared ReadOnly Property StatusStripColor() As Color
        Get
            Return Color.FromArgb(CInt(Byte.MaxValue), &HEC, &HE8, &HE8)
        End Get
    End Property

    Public Shared ReadOnly Property FailureMessageColor() As Color
        Get
            Return Color.FromArgb(CInt(Byte.MaxValue), &HF0, &H80, &H80)
        End Get
    End Property

#End Region

#Region " Cycles "

    ''' <summary>
    ''' 規格外値を表示している場合において、文字を点滅する周期[msec]を取得します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property FailureMessageUpdateCycle() As Integer
        Get
            Return 700
        End Get
    End Property

#End Region

#End Region

End Class
End Namespace
