Namespace Log
    ''' <summary>
    ''' Manages user configuration for logging application.
    ''' </summary>
    Public Class UserConfig

        Private _ConfigFilePath As String = String.Empty
        Private _FileType As FileTypeIndex
        Private _IntervalPeriod As Integer
        Private _IntervalUnit As IntervalUnitIndex
        Private _MaximumCount As Integer
        Private _IsItemLogged As New List(Of Boolean)
        Private _IsCommSynchronized As Boolean

        ''' <summary>
        ''' Enumerates file format, which user example file must have and will load.
        ''' </summary>
        Private Enum FileFormatIndex
            Title
            FileType
            IntervalPeriod
            IntervalUnit
            CommSync
            MaximumCount
            ItemLogged
        End Enum

        ''' <summary>
        ''' These defaults stay in effect for any line that Load cannot parse or does not recognize.
        ''' </summary>
        Public Sub New()
            _FileType = FileTypeIndex.Csv
            _IntervalPeriod = Log.Defined.MinimumLogInterval
            _IntervalUnit = IntervalUnitIndex.Sec
            _IsCommSynchronized = False
            _MaximumCount = Log.Defined.MaximumDataNum
        End Sub

        ''' <summary>
        ''' [ReadWriteProperty]Gets or Sets FileType.
        ''' </summary>
        Public Property FileType() As FileTypeIndex
            Get
                Return _FileType
            End Get
            Set(ByVal value As FileTypeIndex)
                _FileType = value
            End Set
        End Property

        ''' <summary>
        ''' [ReadWriteProperty]Gets or Sets IntervalPeriod.
        ''' </summary>
        Public Property IntervalPeriod() As Integer
            Get
                Return _IntervalPeriod
            End Get
            Set(ByVal value As Integer)
                _IntervalPeriod = value
            End Set
        End Property

        ''' <summary>
        ''' [ReadWriteProperty]Gets or Sets IntervalUnit.
        ''' </summary>
        Public Property IntervalUnit() As IntervalUnitIndex
            Get
                Return _IntervalUnit
            End Get
            Set(ByVal value As IntervalUnitIndex)
                _IntervalUnit = value
            End Set
        End Property

        ''' <summary>
        ''' [ReadWriteProperty]Gets or Sets MaximumCount.
        ''' </summary>
        Public Property MaximumCount() As Integer
            Get
                Return _MaximumCount
            End Get
            Set(ByVal value As Integer)
                _MaximumCount = value
            End Set
        End Property

        ''' <summary>
        ''' [ReadWriteProperty]Gets or Sets array of each item logged flag.
        ''' </summary>
        Public Property IsItemLogged() As Boolean()
            Get
                ' Returns a copy. Change flags through the indexed property or by assigning a
                ' whole array.
                Return _IsItemLogged.ToArray
            End Get
            Set(ByVal value As Boolean())
                With _IsItemLogged
                    .Clear()
                    .AddRange(value)
                End With
            End Set
        End Property

        ''' <summary>
        ''' [ReadWriteProperty]Gets or Sets each item logged flag.
        ''' </summary>
        Public Property IsItemLogged(ByVal Index As Integer) As Boolean
            Get
                ' Index must be below the count set by InitializeItemLogged or the array setter;
                ' otherwise List throws ArgumentOutOfRangeException.
                Return _IsItemLogged.Item(Index)
            End Get
            Set(ByVal value As Boolean)
                _IsItemLogged.Item(Index) = value
            End Set
        End Property

        ''' <summary>
        ''' [ReadOnlyProperty]Indicates that any item is marked checked.
        ''' </summary>
        Public ReadOnly Property IsItemSelected() As Boolean
            Get
                For i As Integer = 0 To _IsItemLogged.Count - 1
                    If _IsItemLogged.Item(i) Then
                        Return True
                    End If
                Next
                Return False
            End Get
        End Property

        ''' <summary>
        ''' [ReadWriteProperty]Gets or Sets flag if communication is synchronized.
        ''' </summary>
        Public Property IsCommSynchronized() As Boolean
            Get
                Return _IsCommSynchronized
            End Get
            Set(ByVal value As Boolean)
                _IsCommSynchronized = value
            End Set
        End Property

        ''' <summary>
        ''' Sets path of configuration file.
        ''' </summary>
        Public Sub InitializeConfigFilePath(ByVal Path As String)
            ' Load and Save both use this path. It stays empty until this is called.
            _ConfigFilePath = Path
        End Sub

        ''' <summary>
        ''' Sets the number of item logged flag.
        ''' </summary>
        Public Sub InitializeItemLogged(ByVal Num As Integer)
            ' Call this before Load. Load fills only as many flags as this list holds, so with
            ' zero entries no flags are read.
            _IsItemLogged.Clear()
            For i As Integer = 0 To Num - 1
                _IsItemLogged.Add(False)
            Next
        End Sub

        ''' <summary>
        ''' [Function]Loads configuration from file.
        ''' </summary>
        Public Function Load(Optional ByVal FailureMessage As String = Nothing) As Boolean
            Dim Value As Integer = 0
            Dim ContentList As New List(Of String)

            If Not Common.File.Operation.ReadFileEachLine(_ConfigFilePath, ContentList, FailureMessage) Then
                Return False
            End If

            ' Loads the lines from index 0.
            If ContentList.Count < 6 Then
                Return False
            End If

            ' Indicates user configuration file's title.
            If ContentList(FileFormatIndex.Title) <> Defined.Title Then
                Return False
            End If

            ' Indicates log file type.
            If ContentList(FileFormatIndex.FileType).ToLower = Defined.Tsv Then
                _FileType = FileTypeIndex.Tsv
            End If

            ' Indicates log file interval.
            If Integer.TryParse(ContentList(FileFormatIndex.IntervalPeriod), Value) Then
                _IntervalPeriod = Value
            End If

            ' Indicates log file interval unit.
            If ContentList(FileFormatIndex.IntervalUnit).ToLower = Defined.Min.ToLower Then
                _IntervalUnit = IntervalUnitIndex.Min
            End If

            ' Indicates communication with treater.
            _IsCommSynchronized = ContentList(FileFormatIndex.CommSync).ToLower = Defined.True.ToLower

            ' Indicates maximum number of log count.
            If Integer.TryParse(ContentList(FileFormatIndex.MaximumCount), Value) Then
                _MaximumCount = Value
            End If

            ' Indicates file item logged flag.
            For i As Integer = 0 To _IsItemLogged.Count - 1
                Try
                    _IsItemLogged.Item(i) = ContentList(FileFormatIndex.ItemLogged + i).ToLower = Defined.True.ToLower
                Catch ex As Exception
                End Try
            Next

            ' True means the file was read with the right title, even if some values fell back to
            ' earlier ones.
            Return True
        End Function

        ''' <summary>
        ''' [Function]Saves configuration to file.
        ''' </summary>
        Public Function Save(Optional ByVal FailureMessage As String = Nothing) As Boolean
            Dim FlagValue As String = String.Empty
            Dim ContentBuilder As New System.Text.StringBuilder

            ' Indicates user configuration file's title.
            ContentBuilder.AppendLine(Defined.Title)

            ' Indicates log file type.
            If _FileType = FileTypeIndex.Tsv Then
                ContentBuilder.AppendLine(Defined.Tsv)
            Else
                ContentBuilder.AppendLine(Defined.Csv)
            End If

            ' Indicates log file interval.
            ContentBuilder.AppendLine(_IntervalPeriod.ToString)

            ' Indicates log file interval unit.
            If _IntervalUnit = IntervalUnitIndex.Min Then
                ContentBuilder.AppendLine(Defined.Min)
            Else
                ContentBuilder.AppendLine(Defined.Sec)
            End If

            ' Indicates communication with treater.
            ContentBuilder.AppendLine(_IsCommSynchronized.ToString)

            ' Indicates maximum number of log count.
            ContentBuilder.AppendLine(_MaximumCount.ToString)

            ' Indicates file item logged flag.
            For i As Integer = 0 To _IsItemLogged.Count - 1
                FlagValue = _IsItemLogged.Item(i).ToString

                ' The last flag has no trailing line break. With zero flags, the file ends with
                ' the MaximumCount line and its line break.
                If i < _IsItemLogged.Count - 1 Then
                    ContentBuilder.AppendLine(FlagValue)
                Else
                    ContentBuilder.Append(FlagValue)
                End If
            Next

            Return Common.File.Operation.WriteNewFile(_ConfigFilePath, ContentBuilder.ToString, FailureMessage)
        End Function

        ''' <summary>
        ''' [Class]Indicates non-shared value.
        ''' </summary>
        Public Class Defined

            Public Shared ReadOnly Property Title() As String
                Get
                    Return "*** Log Config ***"
                End Get
            End Property

            Public Shared ReadOnly Property Min() As String
                Get
                    Return "min"
                End Get
            End Property

            Public Shared ReadOnly Property Sec() As String
                Get
                    Return "sec"
                End Get
            End Property

            Public Shared ReadOnly Property Csv() As String
                Get
                    Return "csv"
                End Get
            End Property

            Public Shared ReadOnly Property Tsv() As String
                Get
                    Return "tsv"
                End Get
            End Property

            Public Shared ReadOnly Property [False]() As String
                Get
                    Return "False"
                End Get
            End Property

            Public Shared ReadOnly Property [True]() As String
                Get
                    Return "True"
                End Get
            End Property

        End Class

    End Class


End Namespace
