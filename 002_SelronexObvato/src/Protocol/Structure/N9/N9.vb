' Message structures for the 9000x command group, all built on Base in one pattern. A constructor
' fixes the command code and slot counts. SetReadAnswer accepts an answer only if it starts with
' the expected echo. SetWriteReply stores the reply and tests its first character for acknowledge.
' The three loader and firmware classes have one 4-character baud-rate write slot and parse
' nothing. The two memory classes check that the answer echoes their read slots, parse the echoed
' values and take the remainder of the answer as data.
Option Explicit On

Imports Selronex.Obvato.Item
Imports Selronex.Obvato.Defined

Namespace Protocol.Structure.N9

    ''' <summary>
    ''' MotorDriverFirmwareUpdate and AmbFirmwareUpdate below repeat this exact shape with commands
    ''' 90002 and 90003.
    ''' </summary>
    Public Class SupervisorLoaderBoot
        Inherits Base

#Region " Constructor "
        Public Sub New()
            MyBase.InitializeCommand("90001")
            MyBase.InitializeReadParameter(0)
            MyBase.InitializeWriteParameter(1)
            Initialize()
        End Sub
#End Region

#Region " Index of Write Parameter "
        Public Enum Parameter
            BaudRate
        End Enum
#End Region

#Region " Initialize "
        Public Overloads Sub Initialize()
            MyBase.Initialize()

        End Sub
#End Region


#Region " Message Processing "
        ''' <summary>
        ''' The length test is prefix_len + 0, so the only requirement is the echoed command;
        ''' ReadString then holds whatever follows, which may be an empty string.
        ''' </summary>
        Public Function SetReadAnswer(ByVal s As String) As Boolean
            Dim prefix_len = WriteCommand.Length

            If s Is Nothing OrElse s.Length < prefix_len + 0 Then
                Return False
            ElseIf s.Substring(0, prefix_len) <> WriteCommand Then
                Return False
            Else
                ReadString = s.Substring(prefix_len)
                Return True
            End If

        End Function
        Public Function SetWriteReply(ByVal s As String) As Boolean
            If s Is Nothing OrElse s.Length = 0 Then
                Return False
            End If
            WriteString = s
            Return s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge)

        End Function
#End Region

#Region " Set Write Parameter "
        ''' <summary>
        ''' The enum value is converted to its integer and written into slot 0 with width 4.
        ''' </summary>
        Public Sub SetWriteParameterBaudRate(ByVal Index As BaudRateIndex)
            MyBase.SetWriteParameter(Parameter.BaudRate, CInt(Index), 4)
        End Sub
#End Region

    End Class

    Public Class MotorDriverFirmwareUpdate
        Inherits Base

#Region " Constructor "
        Public Sub New()
            MyBase.InitializeCommand("90002")
            MyBase.InitializeReadParameter(0)
            MyBase.InitializeWriteParameter(1)
            Initialize()
        End Sub
#End Region

#Region " Index of Write Parameter "
        Public Enum Parameter
            BaudRate
        End Enum
#End Region

#Region " Initialize "
        Public Overloads Sub Initialize()
            MyBase.Initialize()

        End Sub
#End Region

#Region " Message Processing "
        Public Function SetReadAnswer(ByVal s As String) As Boolean
            Dim prefix_len = WriteCommand.Length

            If s Is Nothing OrElse s.Length < prefix_len + 0 Then
                Return False
            ElseIf s.Substring(0, prefix_len) <> WriteCommand Then
                Return False
            Else
                ReadString = s.Substring(prefix_len)
                Return True
            End If

        End Function
        Public Function SetWriteReply(ByVal s As String) As Boolean
            If s Is Nothing OrElse s.Length = 0 Then
                Return False
            End If
            WriteString = s
            Return s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge)

        End Function
#End Region

#Region " Set Write Parameter "
        Public Sub SetWriteParameterBaudRate(ByVal Index As BaudRateIndex)
            MyBase.SetWriteParameter(Parameter.BaudRate, CInt(Index), 4)
        End Sub
#End Region

    End Class

    Public Class AmbFirmwareUpdate
        Inherits Base

#Region " Constructor "
        Public Sub New()
            MyBase.InitializeCommand("90003")
            MyBase.InitializeReadParameter(0)
            MyBase.InitializeWriteParameter(1)
            Initialize()
        End Sub
#End Region

#Region " Index of Write Parameter "
        Public Enum Parameter
            BaudRate
        End Enum
#End Region

#Region " Initialize "
        Public Overloads Sub Initialize()
            MyBase.Initialize()

        End Sub
#End Region

#Region " Message Processing "
        Public Function SetReadAnswer(ByVal s As String) As Boolean
            Dim prefix_len = WriteCommand.Length

            If s Is Nothing OrElse s.Length < prefix_len + 0 Then
                Return False
            ElseIf s.Substring(0, prefix_len) <> WriteCommand Then
                Return False
            Else
                ReadString = s.Substring(prefix_len)
                Return True
            End If

        End Function
        Public Function SetWriteReply(ByVal s As String) As Boolean
            If s Is Nothing OrElse s.Length = 0 Then
                Return False
            End If
            WriteString = s
            Return s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge)

        End Function
#End Region

#Region " Set Write Parameter "
        Public Sub SetWriteParameterBaudRate(ByVal Index As BaudRateIndex)
            MyBase.SetWriteParameter(Parameter.BaudRate, CInt(Index), 4)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Memory access by address. Two read slots hold the requested address and size, and three
    ''' write slots hold address, size and data.
    ''' </summary>
    Public Class Memory
        Inherits Base

        Private _ReadSize As Int16Item
        Private _ReadAddr As Int16Item
        Private _ReadData As String

#Region " Constructor "
        ''' <summary>
        ''' Unlike the loader classes, a read request here carries parameters that the answer must
        ''' echo back.
        ''' </summary>
        Public Sub New()
            MyBase.InitializeCommand("90005")
            MyBase.InitializeReadParameter(2)
            MyBase.InitializeWriteParameter(3)
            Initialize()
        End Sub
#End Region

        ''' <summary>
        ''' Slot numbers shared by read and write parameters: Addr is 0, Size is 1, Data is 2, and
        ''' only the write side has a third slot.
        ''' </summary>
        Public Enum Index
            Addr
            Size
            Data
        End Enum

#Region " Properties "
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
                Return MyBase.WriteParameter(Index.Size)
            End Get
        End Property
        Public ReadOnly Property WriteAddress() As String
            Get
                Return MyBase.WriteParameter(Index.Addr)
            End Get
        End Property
        Public ReadOnly Property WriteData() As String
            Get
                Return MyBase.WriteParameter(Index.Data)
            End Get
        End Property
#End Region

#Region " Initialize "
        Public Overloads Sub Initialize()
            MyBase.Initialize()

            _ReadSize = New Int16Item(1)
            _ReadAddr = New Int16Item(1)
            _ReadData = String.Empty

        End Sub
#End Region

#Region " Message Processing "
        ''' <summary>
        ''' The first WriteCommand.Length + 10 characters must equal the command, then read slot
        ''' Size, then read slot Addr; this assumes those slots hold 2 and 8 characters, and at
        ''' least 2 more characters must follow. With a five-character command, size is read from
        ''' offsets 5 to 6 and address from 7 to 14, and everything from offset 15 on becomes
        ''' ReadData.
        ''' </summary>
        Public Function SetReadAnswer(ByVal s As String) As Boolean
            Dim prefix_len = WriteCommand.Length

            If s Is Nothing OrElse s.Length < prefix_len + (2 + 8) + 2 Then
                Return False
            ElseIf s.Substring(0, prefix_len + (2 + 8)) <> WriteCommand & Me.ReadParameter(Index.Size) & Me.ReadParameter(Index.Addr) Then
                Return False
            Else
                ReadString = s.Substring(prefix_len)

                ' Size and address are parsed from the echoed text that was just compared with the
                ' read slots.
                _ReadSize.Set(s.Substring(prefix_len, 2))
                prefix_len += 2

                _ReadAddr.Set(s.Substring(prefix_len, 8))
                prefix_len += 8

                ' ReadData takes the entire remainder, so its length follows the answer rather
                ' than ReadSize.
                _ReadData = s.Substring(prefix_len)
                Return True
            End If

        End Function
        Public Function SetWriteReply(ByVal s As String) As Boolean
            If s Is Nothing OrElse s.Length = 0 Then
                Return False
            End If
            WriteString = s
            Return s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge)
        End Function
#End Region

    End Class
    ''' <summary>
    ''' Like Memory, but only a 4-character address is echoed and parsed; ReadSize keeps the value
    ''' Initialize gave it, because SetReadAnswer never sets it.
    ''' </summary>
    Public Class EepromWithoutChecksumCalclation
        Inherits Base

        Private _ReadAddr As Int16Item
        Private _ReadSize As Int16Item
        Private _ReadData As String

#Region " Constructor "
        Public Sub New()
            MyBase.InitializeCommand("90006")
            MyBase.InitializeReadParameter(2)
            MyBase.InitializeWriteParameter(3)
            Initialize()
        End Sub
#End Region

        Public Enum Parameter
            Address
            Size
            Data
        End Enum

#Region " Properties "
        Public ReadOnly Property ReadAddress() As Int16Item
            Get
                Return _ReadAddr
            End Get
        End Property
        Public ReadOnly Property ReadSize() As Int16Item
            Get
                Return _ReadSize
            End Get
        End Property
        Public ReadOnly Property ReadData() As String
            Get
                Return _ReadData
            End Get
        End Property

        ''' <summary>
        ''' The literal slot numbers 1, 0 and 2 correspond to Parameter.Size, Parameter.Address and
        ''' Parameter.Data.
        ''' </summary>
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
                Return MyBase.WriteParameter(2)
            End Get
        End Property
#End Region

#Region " Initialize "
        Public Overloads Sub Initialize()
            MyBase.Initialize()

            _ReadAddr = New Int16Item(1)
            _ReadSize = New Int16Item(1)
            _ReadData = String.Empty

        End Sub
#End Region

#Region " Message Processing "
        ''' <summary>
        ''' Accepts the answer only when it begins with WriteCommand followed by read slot 0, the
        ''' address that SetReadAddress stores with width 4. ReadData is everything after the
        ''' address and may be empty, since no data length is required.
        ''' </summary>
        Public Function SetReadAnswer(ByVal s As String) As Boolean
            Dim prefix_len = WriteCommand.Length

            If s Is Nothing OrElse s.Length < prefix_len + (4) Then
                Return False
            ElseIf s.Substring(0, prefix_len + (4)) <> WriteCommand & Me.ReadParameter(0) Then
                Return False
            Else
                ReadString = s.Substring(prefix_len)

                _ReadAddr.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                _ReadData = s.Substring(prefix_len)

                Return True
            End If

        End Function
        Public Function SetWriteReply(ByVal s As String) As Boolean
            If s Is Nothing OrElse s.Length = 0 Then
                Return False
            End If
            WriteString = s
            Return s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge)

        End Function
#End Region

#Region " Set Read Parameter "
        Public Sub SetReadAddress(ByVal Value As String)
            SetReadParameter(Parameter.Address, Value, 4)
        End Sub
        ''' <summary>
        ''' Size defaults to "01" and goes into read slot 1 with width 2; SetReadAnswer does not
        ''' compare it with the answer.
        ''' </summary>
        Public Sub SetReadSize(Optional ByVal Value As String = "01")
            SetReadParameter(Parameter.Size, Value, 2 * 1)
        End Sub
#End Region

    End Class

End Namespace
