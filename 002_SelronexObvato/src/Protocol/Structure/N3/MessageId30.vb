' Declares three commands that each set only a command code on the base class. They add no items,
' parameters or reply parsing of their own.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices.Marshal

Namespace Protocol.Structure.N3

    ' <summary> AMB Levitate </summary>
    Public Class AmbLevitate

        Inherits Base

        Public Sub New()
            MyBase.InitializeCommand("3000E")
        End Sub

    End Class

    ' <summary> AMB Tuning </summary>
    Public Class AmbTuning

        Inherits Base

        Public Sub New()
            MyBase.InitializeCommand("30009")
        End Sub

    End Class

    ' <summary> AMB Delevitate </summary>
    Public Class AmbDelevitate

        Inherits Base

        Public Sub New()
            MyBase.InitializeCommand("3000D")
        End Sub

    End Class

End Namespace
