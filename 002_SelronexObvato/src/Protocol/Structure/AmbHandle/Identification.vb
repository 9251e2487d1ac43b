' Decodes identification replies that share one layout: word 0 is a pump id, word 1 picks which of
' four text kinds follows, and words 2 to 16 hold that text with one character per word. Set
' parses a reply through the base class and stores the text in the slot chosen by word 1. All four
' Type slots fill only after replies of each kind arrive, and a slot keeps its last text until
' that kind comes again.
Namespace Protocol.Structure.AmbHandle

Public Class Identification

    Inherits Base

    Public Enum Type As Integer
        DspVersion = 0
        AmbParameterVersion = 1
        DspDescription = 2
        AmbParameterDescription = 3
    End Enum

    Public Sub New()
        _ReadHandle = Convert.ToByte(36)                 'Identifys the Sub-Class, indicating its prupose.
        _WriteHandle = Convert.ToByte(&HA4)
        Initialize()
    End Sub

    Private Enum Item As Integer
        PumpId = 0
        ContentsType = 1
    End Enum

    Private _PumpId As Global.Selronex.Obvato.Item.Int16Item
    Private _ContentsType As Global.Selronex.Obvato.Item.Int16Item
    Private _ContentsString() As String                      'Array containing the contents strings, one per type

    Public ReadOnly Property PumpId() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _PumpId
        End Get
    End Property

    Public ReadOnly Property ContentsType() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _ContentsType
        End Get
    End Property

    Public ReadOnly Property Contents() As String()     'The contents array
        Get
            Return _ContentsString
        End Get
    End Property

    Public ReadOnly Property Contents(ByVal Index As Type) As String
        Get
            Return _ContentsString(Index)
        End Get
    End Property

    Public ReadOnly Property CurrentContentsString() As String
        Get
            ' Rebuilt from the current word data on each read rather than taken from the array, so
            ' it reflects only the last reply, whatever its kind.
            Return GetContentsStrings()
        End Get
    End Property

    Public ReadOnly Property DspVersion() As String
        Get
            Return _ContentsString(0)
        End Get
    End Property

    Public ReadOnly Property AmbParameterVersion() As String
        Get
            Return _ContentsString(1)
        End Get
    End Property

    Public ReadOnly Property DspDescription() As String
        Get
            Return _ContentsString(2)
        End Get
    End Property

    Public ReadOnly Property AmbParameterDescription() As String
        Get
            Return _ContentsString(3)
        End Get
    End Property

    Public Shadows Sub Initialize()
        MyBase.Initialize()
        _PumpId = New Global.Selronex.Obvato.Item.Int16Item()
        _ContentsType = New Global.Selronex.Obvato.Item.Int16Item()
        ' One slot per Type value (four, upper bound 3); Preserve keeps texts already received if
        ' Initialize runs again.
        ReDim Preserve _ContentsString([Enum].GetValues(GetType(Type)).Length - 1)
    End Sub

    Public Shadows Sub [Set](ByVal s As String)
        MyBase.Set(s)
        _PumpId.Set(WordData(Item.PumpId))
        _ContentsType.Set(WordData(Item.ContentsType))
        ' Type values double as indexes, so a contents type outside 0 to 3 raises an
        ' index-out-of-range error here, after PumpId and ContentsType were already updated.
        _ContentsString(_ContentsType.Signed) = GetContentsStrings()
    End Sub

    Private Function GetContentsStrings() As String
        Dim i As String = String.Empty
        For C As Integer = 0 To 14
            ' Zero words become NUL characters and are not trimmed, so shorter texts come back
            ' padded to 15 characters.
            i = String.Concat(i, Convert.ToChar(WordData(C + 2)))
        Next
        Return i
    End Function

End Class

End Namespace
