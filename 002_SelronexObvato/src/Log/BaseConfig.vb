Namespace Log
    ''' <summary>
    ''' Basic configurations for logging application.
    ''' </summary>
    Public Class BaseConfig

        Private _StorageFolder As String = String.Empty
        Private _FilePrefix As String = String.Empty
        Private _Title As String = String.Empty
        Private _ItemName As New List(Of String)
        Private _ItemUnit As New List(Of String)

        Public Event ItemNameUpdated As EventHandler

        ''' <summary>
        ''' Indicates default configuration folder.
        ''' </summary>
        Public Shared ReadOnly Property DefaultConfigFolder() As String
            Get
                ' Application.CommonAppDataPath ends in a product-version folder. Taking its
                ' parent drops that segment, so every version shares one Config folder under the
                ' product folder.
                Return System.IO.Path.Combine(System.IO.Directory.GetParent(System.Windows.Forms.Application.CommonAppDataPath).ToString, "Config")
            End Get
        End Property

        ''' <summary>
        ''' Indicates default storage folder.
        ''' </summary>
        Public Shared ReadOnly Property DefaultStorageFolder() As String
            Get
                Return Common.File.Path.MyDocumentCompanyApplication
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets path of storage folder.
        ''' </summary>
        Public Property StorageFolderPath() As String
            Get
                Return _StorageFolder
            End Get
            Set(ByVal value As String)
                _StorageFolder = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets file name prefix.
        ''' </summary>
        Public Property FilePrefix() As String
            Get
                Return _FilePrefix
            End Get
            Set(ByVal value As String)
                _FilePrefix = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets header title.
        ''' </summary>
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal value As String)
                _Title = value
            End Set
        End Property

        ''' <summary>
        ''' [ReadWriteProperty]Gets or sets array of item name.
        ''' </summary>
        Public Property ItemName() As String()
            Get
                ' Returns a copy. Editing the returned array does not change the configuration;
                ' assign a whole array instead.
                Return _ItemName.ToArray
            End Get
            Set(ByVal value As String())
                With _ItemName
                    .Clear()
                    ' Nothing makes AddRange throw after Clear has run, which leaves the list
                    ' empty and raises no event.
                    .AddRange(value)
                End With
                ' Raised only after the list is replaced, so handlers that read ItemName see the
                ' new names. The ItemUnit setter raises no event.
                RaiseEvent ItemNameUpdated(Me, New EventArgs)
            End Set
        End Property

        ''' <summary>
        ''' [ReadWriteProperty]Gets or sets array of item unit.
        ''' </summary>
        Public Property ItemUnit() As String()
            Get
                ' Returns a copy; edits to the array are not stored.
                Return _ItemUnit.ToArray
            End Get
            Set(ByVal value As String())
                With _ItemUnit
                    .Clear()
                    .AddRange(value)
                End With
            End Set
        End Property

    End Class
End Namespace
