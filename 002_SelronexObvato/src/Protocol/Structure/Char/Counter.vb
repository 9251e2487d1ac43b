Namespace Protocol.Structure.Char
  ''' <summary>
  ''' Reads the counter block "?c". The reply starts with the pump serial number: 10 ASCII
  ''' characters sent as 20 hex characters, decoded as Condition decodes the model.
  ''' </summary>
  Public Class Counter : Inherits Base

    Private _PumpSerialNumber As Item.AsciiItem

    Public Sub New()
      MyBase.New()
      InitializeCommand("c")
      InitializeReadParameter(0)
      InitializeWriteParameter(0)
      Initialize()
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property PumpSerialNumber() As String
      Get
        Return _PumpSerialNumber.Text
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      _PumpSerialNumber = New Item.AsciiItem(0)
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing OrElse s.Length < i + 20 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ReadString = s.Substring(i)

      _PumpSerialNumber.Set(s.Substring(i, 20))
      Return True
    End Function
#End Region

  End Class
End Namespace
