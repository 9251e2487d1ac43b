Namespace Protocol.Structure.Char
  ''' <summary>
  ''' Autotest result "A", read through the memory layout so that it is taken where a Memory is.
  ''' </summary>
  Public Class Autotest : Inherits Memory

    Public Sub New()
      MyBase.New()
      InitializeCommand("A")
    End Sub

  End Class
End Namespace
