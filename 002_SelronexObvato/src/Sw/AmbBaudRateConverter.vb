' Supplies a fixed list of baud rates, from 38400 down to 1200, as the standard values of an Int32
' property, so a property grid can offer them in a drop-down.
Imports System.ComponentModel

Namespace Sw
Public Class AmbBaudRateConverter
    Inherits Int32Converter

    Public Overrides Function GetStandardValuesSupported( _
      ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues( _
      ByVal context As ITypeDescriptorContext) _
      As TypeConverter.StandardValuesCollection
        ' This list matches BaudRateConverter's list without 115200 and 56000.
        Dim array As Integer() = New Integer() {
            38400, 28800, 19200,
            14400, 9600, 4800, 2400, 1200}

        Return New TypeConverter.StandardValuesCollection(array)
    End Function
End Class
End Namespace
