Imports System
Imports System.IO
Imports System.Text
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading
Imports System.Windows.Forms
Imports Selronex.Obvato.Common

Namespace Common
Public Class [Function]

#Region "Constructor"

#End Region

#Region "Method"

    ''' <summary>
    ''' Loops in 1 ms sleeps while pumping the message queue with DoEvents, so the UI keeps
    ''' responding. IsAborted is checked on every turn, so an event handler run by DoEvents that
    ''' sets the passed variable ends the wait with False. Because the test is &lt;=, a wait of 0
    ''' still runs at least one turn.
    ''' </summary>
    Public Shared Function Wait(ByVal WaitMilliSeconds As Long, ByRef IsAborted As Boolean) As Boolean

        Dim sWatch As New Stopwatch

        sWatch.Reset()
        sWatch.Start()

        Do
            If IsAborted Then
                Wait = False
                Exit Function
            End If

            System.Threading.Thread.Sleep(1)

            System.Windows.Forms.Application.DoEvents()
        Loop While sWatch.ElapsedMilliseconds <= WaitMilliSeconds

        Wait = True

    End Function

    ''' <summary>
    ''' Copies by serializing to memory and reading the result back, so T and every object reachable
    ''' from src must be serializable. Otherwise Serialize throws and the exception reaches the
    ''' caller.
    ''' </summary>
    Public Shared Function CloneDeep(Of T)(ByVal src As T) As T

        Using MStream As MemoryStream = New MemoryStream
            Dim bFormatter As BinaryFormatter = New BinaryFormatter
            bFormatter.Serialize(MStream, src)
            MStream.Position = 0
            CloneDeep = DirectCast(bFormatter.Deserialize(MStream), T)
        End Using

    End Function

    ''' <summary>
    ''' Num is clamped to 16 bits and to the list size, and box i adds 2^i. Boxes 0 and 2 checked
    ''' gives 1 + 4 = 5; Num of zero or less gives 0.
    ''' </summary>
    Public Shared Function GetCheckBoxDec(ByVal BitList As List(Of CheckBox), ByVal Num As Integer) As UShort

        If Num > 16 Then
            Num = 16
        End If
        If Num > BitList.Count Then
            Num = BitList.Count
        End If

        GetCheckBoxDec = 0
        For i As Integer = 0 To Num - 1
            If BitList(i).Checked Then
                GetCheckBoxDec += 2 ^ i
            End If
        Next

    End Function

    Public Shared Function GetCheckBoxHex(ByVal BitList As List(Of CheckBox), ByVal Num As Integer) As String

        Dim ret As String
        ' One hex digit per four bits, rounded up. Num 10 gives 9 \ 4 + 1 = 3 digits, so a value
        ' of 5 becomes "005".
        Dim padLen As Integer = (Num - 1) \ 4 + 1

        ret = Hex(GetCheckBoxDec(BitList, Num)).ToUpper.PadLeft(padLen, "0")

        GetCheckBoxHex = ret

    End Function

    ''' <summary>
    ''' Label i gets OnColor when bit i of Value is set. Value 6 with three labels colors labels 1
    ''' and 2 on and label 0 off.
    ''' </summary>
    Public Shared Sub UpdateStatusBits(ByVal BitList As List(Of Label), ByVal Num As Integer, ByVal Value As Integer, _
                                       ByVal OnColor As System.Drawing.Color, ByVal OffColor As System.Drawing.Color)

        If BitList.Count < Num Then
            Num = BitList.Count
        End If

        For i As Integer = 0 To Num - 1
            If (Value And (2 ^ i)) = (2 ^ i) Then
                BitList(i).BackColor = OnColor
            Else
                BitList(i).BackColor = OffColor
            End If
        Next

    End Sub

    Public Shared Sub OpenDeviceManager()

        Process.Start("control.exe", "/name Microsoft.DeviceManager")

    End Sub

    ''' <summary>
    ''' XORs the UTF-8 password bytes into one byte seeded with 255. It then emits two hex digits
    ''' per user-name character: the name's first byte XOR (that byte XOR index). Example: password
    ''' "A" (0x41) gives 0xBE, and name "ab" (first byte 0x61) gives "DF" then "DE", so "DFDE". Both
    ''' loops count characters, not encoded bytes.
    ''' </summary>
    Public Shared Function EncodePassword(ByVal UserName As String, ByVal Password As String) As String

        Dim encoding As Text.Encoding = Text.Encoding.UTF8
        Dim EncodeValue As Byte = 255
        Dim pwInHex As Byte()
        Dim FileName As String = String.Empty

        pwInHex = encoding.GetBytes(Password)
        For i As Integer = 0 To Password.Length - 1
            EncodeValue = EncodeValue Xor pwInHex(i)
        Next i

        pwInHex = encoding.GetBytes(UserName)
        For i As Integer = 0 To UserName.Length - 1
            FileName &= Hex(pwInHex(0) Xor (EncodeValue Xor i)).PadLeft(2, "0")
        Next i

        Return FileName

    End Function

    ''' <summary>
    ''' Returns True only when a file named after that code with the .srv extension, such as
    ''' "DFDE.srv", exists in Folder; nothing is read from the file.
    ''' </summary>
    Public Shared Function DecodePassword(ByVal UserName As String, ByVal Password As String, ByVal Folder As String) As Boolean

        Dim dataHex As String = EncodePassword(UserName, Password)
        Dim FileName As String = String.Format("{0}.srv", dataHex)

        Return System.IO.File.Exists(System.IO.Path.Combine(Folder, FileName))

    End Function

#End Region

End Class
End Namespace
