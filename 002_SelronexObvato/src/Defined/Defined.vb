' Shared read-only properties that hand out fixed characters and strings: comma, tab and
' double-quote characters, two short column-name strings, and display labels for enabled,
' disabled, unknown, undefined and two speed choices. Every getter just returns a constant, so the
' classes hold no state and need no call order.
Option Strict On
Option Explicit On

Namespace Defined
Public Class CharCode
    Public Shared ReadOnly Property Comma() As Char
        Get
            Return ","c
        End Get
    End Property

    Public Shared ReadOnly Property Tab() As Char
        Get
            ' ControlChars.Tab is the horizontal tab, character code 9.
            Return ControlChars.Tab
        End Get
    End Property

    Public Shared ReadOnly Property DoubleQuotes() As Char
        Get
            ' ControlChars.Quote is the double-quote character, code 34.
            Return ControlChars.Quote
        End Get
    End Property

End Class

Public Class Text
    ''' <summary>
    ''' Code that matches column names against these strings depends on their exact spelling.
    ''' </summary>
    Public Shared ReadOnly Property DataTableValueMember() As String
        Get
            Return "VAL"
        End Get
    End Property

    Public Shared ReadOnly Property DataTableDisplayMember() As String
        Get
            Return "DISP"
        End Get
    End Property

    Public Shared ReadOnly Property Enable() As String
        Get
            Return "Enable"
        End Get
    End Property

    Public Shared ReadOnly Property Disable() As String
        Get
            Return "Disable"
        End Get
    End Property

    Public Shared ReadOnly Property Unknown() As String
        Get
            Return "Unknown"
        End Get
    End Property

    Public Shared ReadOnly Property Undefined() As String
        Get
            Return "Undefined"
        End Get
    End Property

    Public Shared ReadOnly Property OriginalSpeedSelected() As String
        Get
            Return "Original Speed"
        End Get
    End Property

    Public Shared ReadOnly Property SecondSpeedSelected() As String
        Get
            Return "Second Speed"
        End Get
    End Property

End Class
End Namespace
