' Parses fixed 40-byte reply frames that arrive as 80 hex characters, and exposes their handle,
' error, complement and checksum bytes plus 18 signed 16-bit words. Assigning Received fills
' ByteData and WordData through Set. The IsEquated checks and IsCommunicationSucceeded then read
' those arrays. The read, write, repeat and pause flags are plain state kept for callers, and the
' completion events fire only when the Event methods are called. Collection builds one instance of
' each message type.
Namespace Protocol.Structure.AmbHandle

  ''' <summary>
  ''' Initialize swaps every field for a new instance, so code still holding an old object keeps
  ''' that object's old state and event handlers.
  ''' </summary>
  Public Class Collection

    Public EchoBack As EchoBack
    Public Position As Position
    Public Current As Current
    Public Scale As Scale
    Public Identification As Identification
    Public ReadDataSetting As ReadDataSetting
    Public WriteDataSetting As WriteDataSetting
    Public Data As Data
    Public ScopeSetting As ScopeSetting
    Public Tuning As Tuning
    Public TestBox As TestBox
    Public TestCurrent As TestCurrent

    Public Sub New()
      Initialize()
    End Sub

    Public Sub Initialize()
      EchoBack = New EchoBack
      Position = New Position
      Current = New Current
      Scale = New Scale
      Identification = New Identification
      WriteDataSetting = New WriteDataSetting
      Data = New Data
      ReadDataSetting = New ReadDataSetting
      ScopeSetting = New ScopeSetting
      Tuning = New Tuning
      TestBox = New TestBox
      TestCurrent = New TestCurrent
    End Sub

  End Class

  Public Class Base

    Public Event ReadProcessCompleted As EventHandler
    Public Event WriteProcessCompleted As EventHandler


    ''' <summary>
    ''' Set by subclass constructors; Base leaves both at zero, so the handle properties read "00"
    ''' until a subclass assigns them.
    ''' </summary>
    Protected _ReadHandle As Byte
    Protected _WriteHandle As Byte

    ''' <summary>
    ''' Byte positions in the frame; WordData covers bytes 2 to 37, which lie between HandleError
    ''' and HandleComplelment.
    ''' </summary>
    Private Enum Item
      Handle = 0
      HandleError = 1
      HandleComplelment = 38
      Checksum = 39
    End Enum

    Private Const _NUM_BYTE_DATA As Integer = 40
    Private Const _NUM_WORD_DATA As Integer = 18

    Private _IsCommRead As Boolean
    Private _IsCommWrote As Boolean
    Private _IsCommRepeated As Boolean
    Private _IsCommPaused As Boolean


    Private _Sent As String

    Private _Received As String
    Private _ByteData() As Byte
    Private _WordData() As Int16
    Private _ReadParameter As String
    Private _WriteData As String

    Public Sub New()
      Initialize()
    End Sub

    Public ReadOnly Property ReadHandle() As String
      Get
        Return Hex(_ReadHandle).ToUpper.PadLeft(2, "0")
      End Get
    End Property

    Public ReadOnly Property WriteHandle() As String
      Get
        Return Hex(_WriteHandle).ToUpper.PadLeft(2, "0")
      End Get
    End Property

    Public Property IsCommRead() As Boolean
      Get
        Return _IsCommRead
      End Get
      Set(ByVal value As Boolean)
        _IsCommRead = value
      End Set
    End Property


    Public Property IsCommWrote() As Boolean
      Get
        Return _IsCommWrote
      End Get
      Set(ByVal value As Boolean)
        _IsCommWrote = value
      End Set
    End Property


    Public Property IsCommRepeated() As Boolean
      Get
        Return _IsCommRepeated
      End Get
      Set(ByVal value As Boolean)
        _IsCommRepeated = value
      End Set
    End Property

    Public Property IsCommPaused() As Boolean
      Get
        Return _IsCommPaused
      End Get
      Set(ByVal value As Boolean)
        _IsCommPaused = value
      End Set
    End Property

    Public Property Sent() As String
      Get
        Return _Sent
      End Get
      Set(ByVal Value As String)
        _Sent = value
      End Set
    End Property
    Public Property Received() As String
      Get
        Return _Received
      End Get
      Set(ByVal Value As String)
        _Received = value
        ' The text is kept even when Set rejects it for its length, and the arrays then keep their
        ' previous contents.
        [Set](value)
      End Set
    End Property
    Public ReadOnly Property ReceivedHandle() As String
      Get
        Return Hex(_ByteData(Item.Handle)).ToUpper.PadLeft(2, "0")
      End Get
    End Property

    Public ReadOnly Property ReceivedHandleError() As String
      Get
        Return Hex(_ByteData(Item.HandleError)).ToUpper.PadLeft(2, "0")
      End Get
    End Property
    Public ReadOnly Property ReceivedHandleComplelment() As String
      Get
        Return Hex(_ByteData(Item.HandleComplelment)).ToUpper.PadLeft(2, "0")
      End Get
    End Property
    Public ReadOnly Property ReceivedChecksum() As String
      Get
        Return Hex(_ByteData(Item.Checksum)).ToUpper.PadLeft(2, "0")
      End Get
    End Property
    Public ReadOnly Property ByteData() As Byte()
      Get
        Return _ByteData
      End Get
    End Property

    Public ReadOnly Property WordData() As Int16()
      Get
        Return _WordData
      End Get
    End Property


    Public Property WriteData() As String
      Get
        Return _WriteData
      End Get
      Set(ByVal value As String)
        _WriteData = value

      End Set
    End Property

    Public Property ReadParameter() As String
      Get
        Return _ReadParameter
      End Get
      Set(ByVal value As String)
        _ReadParameter = value
      End Set
    End Property

    Public ReadOnly Property IsCommunicationSucceeded() As Boolean
      Get
        Return IsEquatedHandle AndAlso IsEquatedChecksum
      End Get
    End Property
    Public ReadOnly Property IsEquatedHandle() As Boolean
      Get
        ' The frame is valid only if the complement byte is the bitwise inverse of the handle; for
        ' example, handle &H20 needs &HDF.
        Return (_ByteData(Item.Handle) = (_ByteData(Item.HandleComplelment) Xor &HFF))
      End Get
    End Property

    Public ReadOnly Property IsEquatedChecksum() As Boolean
      Get
        ' This uses the Byte() overload, which XORs bytes 0 to 38, leaving out the checksum byte.
        Return _ByteData(Item.Checksum) = CalcChecksum(_ByteData)
      End Get
    End Property

    ''' <summary>
    ''' Runs from the constructor; it allocates zeroed arrays and resets three flags and both texts,
    ''' leaving IsCommPaused as it was.
    ''' </summary>
    Public Overridable Sub Initialize()
      ReDim _ByteData(_NUM_BYTE_DATA - 1)
      ReDim _WordData(_NUM_WORD_DATA - 1)

      _IsCommWrote = False
      _IsCommRead = False
      _IsCommRepeated = False
      _Sent = String.Empty
      _Received = String.Empty
      ClearCommunicationData()

    End Sub

    ''' <summary>
    ''' Public so outside code can raise the events, which only this class may raise.
    ''' </summary>
    Public Sub EventReadingProcessCompleted()
      RaiseEvent ReadProcessCompleted(Me, New EventArgs)
    End Sub

    Public Sub EventWritingProcessCompleted()
      RaiseEvent WriteProcessCompleted(Me, New EventArgs)
    End Sub

    Public Sub ClearCommunicationData()
      Array.Clear(_ByteData, 0, _ByteData.Length)
      Array.Clear(_WordData, 0, _WordData.Length)
      _Received = String.Empty
    End Sub

    Public Overridable Sub [Set](ByVal s As String)
      If String.IsNullOrEmpty(s) Then Return
      ' Other lengths are ignored silently. A non-hex pair makes Convert.ToByte throw part way
      ' through, with earlier bytes already overwritten.
      If s.Length <> _NUM_BYTE_DATA * 2 Then Return
      For i As Integer = 0 To _NUM_BYTE_DATA - 1

        _ByteData(i) = Convert.ToByte(s.Substring(i * 2, 2), 16)
      Next

      For i As Integer = 0 To _NUM_WORD_DATA - 1

        ' Words start at character 4, past the handle and error bytes: word 0 is bytes 2–3 and
        ' word 17 is bytes 36–37, high byte first. They are read as two's complement, so "FFFF"
        ' gives -1.
        _WordData(i) = Convert.ToInt16(s.Substring((i + 1) * 4, 4), 16)

      Next

    End Sub

    Public Shared Function CalcChecksum(ByVal d() As Byte) As Byte
      Dim buf As Byte = &H0
      ' An array of any other length yields 0. For example, with only bytes &H12 and &H30 nonzero,
      ' the result is &H22.
      If d.Length <> _NUM_BYTE_DATA Then Return &H0
      For i As Integer = 0 To _NUM_BYTE_DATA - 2
        buf = buf Xor d(i)


      Next
      Return buf
    End Function

    ''' <summary>
    ''' Adds rather than XORs the first 39 bytes, straight from the hex text, and keeps the low
    ''' eight bits: &amp;HFF plus &amp;H02 gives "01". A non-hex pair gives "??", and text under 78
    ''' characters makes Substring throw.
    ''' </summary>
    Public Shared Function CalcChecksum(ByVal s As String) As String
      Dim sum As Integer
      Dim buf As Byte

      For i As Integer = 0 To _NUM_BYTE_DATA - 2
        If Not Byte.TryParse(s.Substring(i * 2, 2), Globalization.NumberStyles.HexNumber, Nothing, buf) Then Return "??"
        sum += buf
      Next

      sum = sum And &HFF
      Return Hex(sum).ToUpper.PadLeft(2, "0")
    End Function


  End Class

  Public Class EchoBack
    Inherits Base

    Public Sub New()

      MyBase.New()

      ' The handles are set after MyBase.New, whose Initialize does not touch them; Initialize
      ' then runs again and resets the frame a second time.
      _ReadHandle = 32   'Hex = &H20 'Dec = "32"
      _WriteHandle = 160 'Hex = &HA0 'Dec = "160"
      Initialize()
    End Sub

    Public Overloads Sub Initialize()
      MyBase.Initialize()
    End Sub
  End Class


End Namespace
