' Offers the serial port names present on the machine as a list of standard values for string
' properties.
Imports System.ComponentModel

Namespace Config
Public Class SerialPortNameConverter : Inherits System.ComponentModel.StringConverter

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        ' The port list is read afresh on each call, and with no ports the list is empty.
        Return New TypeConverter.StandardValuesCollection(System.IO.Ports.SerialPort.GetPortNames())
    End Function

End Class
End Namespace
