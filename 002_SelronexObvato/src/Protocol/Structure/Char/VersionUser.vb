Namespace Protocol.Structure.Char
  ''' <summary>
  ''' Reads the user software version "?V": four hex characters after the echo.
  ''' </summary>
  Public Class VersionUser : Inherits Base

    Private _Version As Item.UserVersionItem

    Public Sub New()
      MyBase.New()
      InitializeCommand("V")
      InitializeReadParameter(0)
      InitializeWriteParameter(0)
      Initialize()
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property Version() As Item.UserVersionItem
      Get
        Return _Version
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      ' Calling Initialize again replaces the item, so a previously fetched Version reference goes
      ' stale.
      _Version = New Item.UserVersionItem()
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      ' The reply needs the echo plus four characters. Anything beyond those four stays in
      ' ReadString but is not parsed.
      If s Is Nothing OrElse s.Length < i + 4 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ReadString = s.Substring(i)

      ' The extra True argument is also passed by SpeedSetPoint when it reads its four-character
      ' field.
      _Version.Set(s.Substring(i, 4), True)
      Return True
    End Function
#End Region

  End Class
End Namespace
