Imports System.IO
Imports System.Text

Namespace Log
    ''' <summary>
    ''' Writes a data log: a file in BaseConfig.StorageFolderPath that starts with the title and a
    ''' header of the selected columns' names and units, then one line of AquireLogData per
    ''' interval, or per data update when UserConfig.IsCommSynchronized, up to
    ''' UserConfig.MaximumCount lines. Start begins a file and Stop ends it.
    ''' </summary>
    Public MustInherit Class LogBase
        Private WithEvents _BaseConfig As New BaseConfig
        Private ReadOnly _UserConfig As New UserConfig
        Private _ItemNum As Integer
        Private _UpdatedCount As Integer
        Private _LineCount As Integer
        Private _Writer As StreamWriter
        Private _Timer As Threading.Timer

        ''' <summary>
        ''' Sets the configuration: BaseConfig's title, folder, prefix and column names and units,
        ''' and UserConfig's file path.
        ''' </summary>
        Protected MustOverride Sub Initialize()

        ''' <summary>
        ''' One log line: the selected columns' values joined by Delimiter.
        ''' </summary>
        Protected MustOverride Function AquireLogData() As String

        Public ReadOnly Property BaseConfig() As BaseConfig
            Get
                Return _BaseConfig
            End Get
        End Property

        Public ReadOnly Property UserConfig() As UserConfig
            Get
                Return _UserConfig
            End Get
        End Property

        ''' <summary>
        ''' The number of columns, as BaseConfig.ItemName has them.
        ''' </summary>
        Protected ReadOnly Property ItemNum() As Integer
            Get
                Return _ItemNum
            End Get
        End Property

        Protected ReadOnly Property Delimiter() As Char
            Get
                Return If(_UserConfig.FileType = FileTypeIndex.Tsv, Global.Selronex.Obvato.Defined.CharCode.Tab, Global.Selronex.Obvato.Defined.CharCode.Comma)
            End Get
        End Property

        ''' <summary>
        ''' How many data updates were reported through DataUpdated since Start.
        ''' </summary>
        Protected ReadOnly Property UpdatedCount() As Integer
            Get
                Return _UpdatedCount
            End Get
        End Property

        Public ReadOnly Property IsLogging() As Boolean
            Get
                Return _Writer IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' The column count and UserConfig's flags follow the names, before UserConfig.Load.
        ''' </summary>
        Private Sub BaseConfig_ItemNameUpdated(ByVal sender As Object, ByVal e As EventArgs) Handles _BaseConfig.ItemNameUpdated
            _ItemNum = _BaseConfig.ItemName.Length
            _UserConfig.InitializeItemLogged(_ItemNum)
        End Sub

        ''' <summary>
        ''' Opens a new log file, writes its header and starts logging. Returns the file's path.
        ''' </summary>
        Public Function Start() As String
            [Stop]()
            Directory.CreateDirectory(_BaseConfig.StorageFolderPath)
            Dim extension = If(_UserConfig.FileType = FileTypeIndex.Tsv, UserConfig.Defined.Tsv, UserConfig.Defined.Csv)
            Dim filePath = Path.Combine(_BaseConfig.StorageFolderPath, String.Format("{0}{1:yyyyMMdd_HHmmss}.{2}", _BaseConfig.FilePrefix, DateTime.Now, extension))
            _UpdatedCount = 0
            _LineCount = 0
            _Writer = New StreamWriter(filePath, False, Encoding.UTF8)
            _Writer.WriteLine(_BaseConfig.Title)
            _Writer.WriteLine(SelectedColumns(_BaseConfig.ItemName))
            _Writer.WriteLine(SelectedColumns(_BaseConfig.ItemUnit))
            _Writer.Flush()
            If Not _UserConfig.IsCommSynchronized Then
                Dim period = Math.Max(_UserConfig.IntervalPeriod, Defined.MinimumLogInterval) * If(_UserConfig.IntervalUnit = IntervalUnitIndex.Min, 60000, 1000)
                _Timer = New Threading.Timer(Sub(state) WriteLine(), Nothing, period, period)
            End If
            Return filePath
        End Function

        Public Sub [Stop]()
            SyncLock _UserConfig
                If _Timer IsNot Nothing Then _Timer.Dispose()
                _Timer = Nothing
                If _Writer IsNot Nothing Then _Writer.Dispose()
                _Writer = Nothing
            End SyncLock
        End Sub

        ''' <summary>
        ''' Says that new data arrived in the sources; with IsCommSynchronized it writes a line.
        ''' </summary>
        Public Sub DataUpdated()
            _UpdatedCount += 1
            If _UserConfig.IsCommSynchronized Then WriteLine()
        End Sub

        Private Sub WriteLine()
            SyncLock _UserConfig
                If _Writer Is Nothing Then Return
                _Writer.WriteLine(AquireLogData())
                _Writer.Flush()
                _LineCount += 1
            End SyncLock
            If _LineCount >= Math.Min(Math.Max(_UserConfig.MaximumCount, Defined.MinimumDataNum), Defined.MaximumDataNum) Then [Stop]()
        End Sub

        Private Function SelectedColumns(ByVal values As String()) As String
            Dim columns As New List(Of String)
            For i As Integer = 0 To _ItemNum - 1
                If _UserConfig.IsItemLogged(i) Then columns.Add(values(i))
            Next
            Return String.Join(Delimiter, columns)
        End Function
    End Class
End Namespace
