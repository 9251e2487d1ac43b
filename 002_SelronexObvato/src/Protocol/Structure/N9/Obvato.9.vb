' Defines request and reply message types, each bound in its constructor to a five-digit code
' passed to InitializeCommand and to read and write parameter counts. Except in HaltMode, each
' constructor ends with the type's own Initialize, which runs the inherited reset and then
' recreates the parsed items. SetReadAnswer accepts an answer only if it starts with WriteCommand;
' it stores the rest as ReadString and slices fixed-width hex fields out of it. SetWriteReply
' stores the reply as WriteString and, in most types, reports success when its first character is
' the acknowledge code.
Imports Selronex.Obvato.String.AsciiCode
Imports Selronex.Obvato.Item
Imports Selronex.Obvato.Defined
Imports Selronex.Obvato.Protocol.ApplicationLayer

Namespace Protocol.Structure.N9

  Public Class EepromWithChecksumCalclation
    Inherits Base

    Public Enum Parameter
      Address
      Size
      Data
    End Enum

    ''' <summary>
    ''' Parsed from a read answer as a two-character size, a four-character address and the
    ''' remaining data text; Initialize replaces the items and empties the text.
    ''' </summary>
    Private _ReadSize As Int16Item
    Private _ReadAddr As Int16Item
    Private _ReadData As String

    Public Sub New()
      MyBase.InitializeCommand("90007")
      MyBase.InitializeReadParameter(2)
      MyBase.InitializeWriteParameter(2)
      Initialize()
    End Sub

    Public ReadOnly Property ReadSize() As Int16Item
      Get
        Return _ReadSize
      End Get
    End Property

    Public ReadOnly Property ReadAddress() As Int16Item
      Get
        Return _ReadAddr
      End Get
    End Property

    Public ReadOnly Property ReadData() As String
      Get
        Return _ReadData
      End Get
    End Property

    Public ReadOnly Property WriteSize() As String
      Get
        Return MyBase.WriteParameter(1)
      End Get
    End Property

    Public ReadOnly Property WriteAddress() As String
      Get
        Return MyBase.WriteParameter(0)
      End Get
    End Property

    Public ReadOnly Property WriteData() As String
      Get
        Return MyBase.WriteParameter(1)
      End Get
    End Property

    ''' <summary>
    ''' Shadows, not Overrides: a call through a Base reference runs only the inherited reset and
    ''' leaves these items untouched. The same holds for every Initialize below.
    ''' </summary>
    Public Shadows Sub Initialize()
      MyBase.Initialize()
      _ReadSize = New Int16Item(1)
      _ReadAddr = New Int16Item(1)
      _ReadData = String.empty
    End Sub

    ''' <summary>
    ''' The answer must repeat WriteCommand, then ReadParameter(Size) and ReadParameter(Address) in
    ''' that order, so those two must come to six characters together to match. The length check
    ''' also asks for two more characters after them. With i at 5, size is characters 5–6, address
    ''' is 7–10 and the data text runs from 11 to the end.
    ''' </summary>
    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.length
      If s Is Nothing OrElse s.Length < i + 2 + 4 + 2 Then Return False
      If s.Substring(0, i + 2 + 4) <> WriteCommand & Me.ReadParameter(Parameter.Size) & Me.ReadParameter(Parameter.Address) Then Return False
      ' ReadString keeps size, address and data together; the three fields below hold them split.
      MyBase.ReadString = s.Substring(i)
      _ReadSize.Set(s.Substring(i, 2), True)
      i += 2
      _ReadAddr.Set(s.Substring(i, 4), True)
      i += 4
      _ReadData = s.Substring(i)
      Return True
    End Function

    Public Function SetWriteReply(ByVal s As String) As Boolean
      If s Is Nothing OrElse s.Length = 0 Then Return False
      MyBase.WriteString = s
      ' The reply is stored before the check, so WriteString holds it even when it is not an
      ' acknowledgement.
      Return s.Substring(0, 1) = Chr(Protocol.ApplicationLayer.CharCode.Acknowledge)
    End Function

  End Class

  Public Class BaudRateChange

    Inherits Base

    Public Enum Parameter
      TableIndex
    End Enum

    Private _Index As BaudRateIndex

    Public Sub New()
      Me.InitializeCommand("90008")
      Me.InitializeReadParameter(0)
      Me.InitializeWriteParameter(1)
      Me.Initialize()
    End Sub

    Public ReadOnly Property Index() As BaudRateIndex
      Get
        Return _Index
      End Get
    End Property


    Public Shadows Sub Initialize()
      MyBase.Initialize()
      ' Initialize is the only place shown that assigns the index, putting it back to Br9600.
      _Index = BaudRateIndex.Br9600
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = Me.WriteCommand.length
      ' Adding 0 means only the command itself must be present, so an answer that is just the
      ' command passes with an empty ReadString.
      If s Is Nothing OrElse s.Length < i + 0 Then Return False
      If s.Substring(0, i) <> Me.WriteCommand Then Return False
      Me.ReadString = s.Substring(i)
      Return True
    End Function

    Public Function SetWriteReply(ByVal s As String) As Boolean
      If s Is Nothing OrElse s.Length = 0 Then Return False
      Me.WriteString = s
      Return s.Substring(0, 1) = Chr(Protocol.ApplicationLayer.CharCode.Acknowledge)
    End Function

    Public Sub SetWriteParameterBaudRateIndex(ByVal Value As BaudRateIndex)
      ' The enum value goes into the TableIndex slot as it is, with 4 alongside, while the port
      ' setter below turns its value into hex text first.
      MyBase.SetWriteParameter(Parameter.TableIndex, Value, 4)
    End Sub

  End Class

  Public Class OperationInputPort

    Inherits Base

    Public Enum Paramter
      Port
    End Enum

    ''' <summary>
    ''' Holds the port parsed from a read answer, together with the decoded text set on it.
    ''' </summary>
    Private _Port As ByteItem

    Public Sub New()
      Me.InitializeCommand("90009")
      Me.InitializeReadParameter(0)
      Me.InitializeWriteParameter(1)
      Me.Initialize()
    End Sub

    ''' <summary>
    ''' The copy gets the command and parameter counts of a new message and the source's port.
    ''' </summary>
    Public Sub New(ByVal CopySource As OperationInputPort)
      ' Construction runs first and its fresh port is then replaced, so nothing else of the
      ' source, such as ReadString, is taken over.
      Me.New()

      With CopySource
        _Port = New ByteItem(._Port)
      End With

    End Sub

    Public ReadOnly Property Port() As ByteItem
      Get
        Return _Port
      End Get
    End Property

    Public Shadows Sub Initialize()
      MyBase.Initialize()
      _Port = New ByteItem(1)

    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = Me.WriteCommand.length
      If s Is Nothing OrElse s.Length < i + 2 Then Return False
      If s.Substring(0, i) <> Me.WriteCommand Then Return False
      Me.ReadString = s.Substring(i)
      With Me._Port
        ' The two characters right after the command are the port. Decode is then given the value
        ' Set has just parsed, so these lines must stay in this order.
        .Set(s.Substring(i, 2), True)
        .ConvertedText = Global.Selronex.Obvato.Defined.OperationPort.Decode(Me.Port.Unsigned)
      End With
      i = i + 2
      Return True
    End Function

    Public Function SetWriteReply(ByVal s As String) As Boolean
      If s Is Nothing OrElse s.Length = 0 Then Return False
      Me.WriteString = s
      Return s.Substring(0, 1) = Chr(Protocol.ApplicationLayer.CharCode.Acknowledge)
    End Function

    Public Sub SetWriteParameterPort(ByVal Port As Global.Selronex.Obvato.Defined.OperationPortIndex)
      ' Hex writes the enum's numeric value as unpadded uppercase digits, so 10 becomes "A", and
      ' the 2 goes along with it to SetWriteParameter.
      MyBase.SetWriteParameter(Paramter.Port, Microsoft.VisualBasic.Hex(Port), 2)
    End Sub

  End Class

  Public Class RemoteOutputTest

    Inherits Base
    Public Enum Paramter
      Image

    End Enum
    Private _Image As Int16Item

    Public Sub New()
      Me.InitializeCommand("90010")
      Me.InitializeReadParameter(0)
      Me.InitializeWriteParameter(1)
      Me.Initialize()
    End Sub

    Public ReadOnly Property Image() As Int16Item
      Get
        Return _Image
      End Get
    End Property

    Public Shadows Sub Initialize()
      MyBase.Initialize()
      _Image = New Int16Item(1)
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = Me.WriteCommand.length
      ' Four characters after the command are required; only they go into Image, while ReadString
      ' keeps everything after the command.
      If s Is Nothing OrElse s.Length < i + 4 Then Return False
      If s.Substring(0, i) <> Me.WriteCommand Then Return False
      Me.ReadString = s.Substring(i)
      _Image.Set(s.Substring(i, 4), True)
      i = i + 4
      Return True
    End Function

    Public Function SetWriteReply(ByVal s As String) As Boolean
      If s Is Nothing OrElse s.Length = 0 Then Return False
      Me.WriteString = s
      Return True
    End Function

  End Class

  Public Class RemoteInputTest
    Inherits Base
    ''' <summary>
    ''' Same answer layout as RemoteOutputTest, but constructed with no write parameters.
    ''' </summary>
    Private _Image As Int16Item
    Public Sub New()
      Me.InitializeCommand("90011")
      Me.InitializeReadParameter(0)
      Me.InitializeWriteParameter(0)
      Me.Initialize()
    End Sub

    Public ReadOnly Property Image() As Int16Item
      Get
        Return _Image
      End Get
    End Property

    Public Shadows Sub Initialize()
      MyBase.Initialize()
      _Image = New Int16Item(1)

    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = Me.WriteCommand.length
      If s Is Nothing OrElse s.Length < i + 4 Then Return False
      If s.Substring(0, i) <> Me.WriteCommand Then Return False
      Me.ReadString = s.Substring(i)
      _Image.Set(s.Substring(i, 4), True)
      i = i + 4
      Return True
    End Function

    Public Function SetWriteReply(ByVal s As String) As Boolean
      If s Is Nothing OrElse s.Length = 0 Then Return False
      Me.WriteString = s
      Return s.Substring(0, 1) = Chr(Protocol.ApplicationLayer.CharCode.Acknowledge)
    End Function

  End Class

  Public Class LedOutputTest
    Inherits Base


    Public Enum Paramter
      Image

    End Enum

    ''' <summary>
    ''' Parses the same four-character image as the remote test messages.
    ''' </summary>
    Private _Image As Int16Item
    Public Sub New()
      Me.InitializeCommand("90012")
      Me.InitializeReadParameter(0)
      Me.InitializeWriteParameter(1)
      Me.Initialize()
    End Sub

    Public ReadOnly Property Image() As Int16Item
      Get
        Return _Image
      End Get
    End Property

    Public Shadows Sub Initialize()
      MyBase.Initialize()
      _Image = New Int16Item(1)
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = Me.WriteCommand.length
      If s Is Nothing OrElse s.Length < i + 4 Then Return False
      If s.Substring(0, i) <> Me.WriteCommand Then Return False
      Me.ReadString = s.Substring(i)
      _Image.Set(s.Substring(i, 4), True)
      i = i + 4
      Return True
    End Function

    Public Function SetWriteReply(ByVal s As String) As Boolean
      If s Is Nothing OrElse s.Length = 0 Then Return False
      Me.WriteString = s
      Return True
    End Function
  End Class

  Public Class OptionInputTest
    Inherits Base

    'MessageID 90017
    'ReadParameter 0000


    Private _Image As Int16Item
    ''' <summary>
    ''' Like RemoteInputTest, it has neither read nor write parameters and reads a four-character
    ''' image.
    ''' </summary>
    Public Sub New()
      Me.InitializeCommand("90017")
      Me.InitializeReadParameter(0)
      Me.InitializeWriteParameter(0)
      Me.Initialize()
    End Sub

    Public ReadOnly Property Image() As Int16Item
      Get
        Return _Image
      End Get
    End Property

    Public Shadows Sub Initialize()
      MyBase.Initialize()
      _Image = New Int16Item(1)
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = Me.WriteCommand.length
      If s Is Nothing OrElse s.Length < i + 4 Then Return False
      If s.Substring(0, i) <> Me.WriteCommand Then Return False
      Me.ReadString = s.Substring(i)
      _Image.Set(s.Substring(i, 4), True)
      i = i + 4
      Return True
    End Function
    Public Function SetWriteReply(ByVal s As String) As Boolean
      If s Is Nothing OrElse s.Length = 0 Then Return False
      Me.WriteString = s
      Return s.Substring(0, 1) = Chr(Protocol.ApplicationLayer.CharCode.Acknowledge)
    End Function
  End Class

  Public Class ServiceKey

    Inherits Base
    'MessageID 90100
    'ReadParameter 0000

    'Code == "0000"

    Public Enum Parameter
      Code
    End Enum

    Private _Code As Int16Item

    Public Sub New()
      Me.InitializeCommand("90100")
      Me.InitializeReadParameter(0)
      Me.InitializeWriteParameter(1)
      Me.Initialize()
    End Sub

    ''' <summary>
    ''' Shared fixed text, four characters wide like the Code field that SetReadAnswer parses.
    ''' </summary>
    Public Shared ReadOnly Property ExitCode() As String
      Get
        Return "0000"
      End Get
    End Property

    Public ReadOnly Property Code() As Int16Item
      Get
        Return _Code
      End Get
    End Property


    Public Shadows Sub Initialize()
      MyBase.Initialize()
      _Code = New Int16Item(1)
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = Me.WriteCommand.length
      If s Is Nothing OrElse s.Length < i + 4 Then Return False
      If s.Substring(0, i) <> Me.WriteCommand Then Return False
      Me.ReadString = s.Substring(i)
      ' Code takes the four characters after the command; anything beyond them stays only in
      ' ReadString.
      _Code.Set(s.Substring(i, 4), True)
      i = i + 4
      Return True
    End Function

    Public Function SetWriteReply(ByVal s As String) As Boolean
      If s Is Nothing OrElse s.Length = 0 Then Return False
      Me.WriteString = s
      Return s.Substring(0, 1) = Chr(Protocol.ApplicationLayer.CharCode.Acknowledge)
    End Function

  End Class

  Public Class HaltMode
    Inherits Base

    'MessageID 90101
    'WriteParameter 
    '0000


    Public Sub New()
      ' Unlike the other types, this one sets up no parameter counts and calls no Initialize.
      ' WriteString is fixed to "0000" here, and the class adds no answer or reply handling.
      Me.InitializeCommand("90101")
      Me.WriteString = "0000"
    End Sub


  End Class


End Namespace
