Namespace CustomControl
''' <summary>
''' ToString supplies the displayed Text; Data travels with the item and is not shown.
''' </summary>
Public Class ComboBoxItem

    Public Text As String
    Public Data As String

    Public Overrides Function ToString() As String
        Return Text  ' ComboBox will display this string as item
    End Function


    Public Sub New(ByVal t As String, ByVal d As String)
        Text = t
        Data = d
    End Sub
End Class
End Namespace
