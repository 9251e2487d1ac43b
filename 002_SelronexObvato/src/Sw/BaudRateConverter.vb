' Offers baud rates from 115200 down to 1200 as the standard drop-down values of an Int32
' property, in descending order.
Imports System.ComponentModel

Namespace Sw
Public Class BaudRateConverter
    Inherits Int32Converter

    Public Overrides Function GetStandardValuesSupported( _
      ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues( _
      ByVal context As ITypeDescriptorContext) _
      As TypeConverter.StandardValuesCollection
        ' Exclusivity is left at the inherited default, so a rate outside this list can still be
        ' typed in.
        Dim array As Integer() = New Integer() {
            115200, 56000, 38400, 28800, 19200,
            14400, 9600, 4800, 2400, 1200}

        Return New TypeConverter.StandardValuesCollection(array)
    End Function
End Class
End Namespace
