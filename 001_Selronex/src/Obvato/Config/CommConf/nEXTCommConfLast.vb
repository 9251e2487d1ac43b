Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Selronex.Obvato.Common
Imports Selronex.Obvato.Config.CommConf
Imports Selronex.Obvato.UI

Namespace Obvato.Config.CommConf
''' <summary>
''' Last used COM port and window position, stored as XML. The defaults are COM1 at 0, 0.
''' </summary>
<Serializable(), _
 System.ComponentModel.TypeConverter(GetType(PropertyDisplayConverter)), _
 System.ComponentModel.DefaultProperty("ComName")> Public Class Last
    'Variables
    Private Const _DEF_NAME_COM As String = "COM1"
    Private Const _DEF_POS_LEFT As Integer = 0
    Private Const _DEF_POS_TOP As Integer = 0

    Private _ComName As String
    Private _FormLeft As Integer
    Private _FormTop As Integer

    'Constructor
    Friend Sub New()
        'Purpose: Initializes this object.
        'Input:   None.
        'Output:  None.

        SetDefaultValue()
    End Sub

    'Properties
    Public Shared ReadOnly Property DefaultComName() As String
        Get
            Return _DEF_NAME_COM
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFormLeft() As Integer
        Get
            Return _DEF_POS_LEFT
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFormTop() As Integer
        Get
            Return _DEF_POS_TOP
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer skips writing a value equal to its DefaultValue, and the constructor fills
    ''' missing ones, so each DefaultValue must match the constant set in SetDefaultValue.
    ''' </summary>
    <PropertyDisplayName("01) COM Port Name"), DefaultValue("COM1")> Public Property ComName() As String
        Get
            Return _ComName
        End Get
        Set(ByVal value As String)
            _ComName = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property grid but still saved to the file.
    ''' </summary>
    <Browsable(False), PropertyDisplayName("02) Form Left Position"), DefaultValue(0)> Public Property FormLeft() As Integer
        Get
            Return _FormLeft
        End Get
        Set(ByVal value As Integer)
            _FormLeft = value
        End Set
    End Property

    <Browsable(False), PropertyDisplayName("03) Form Top Position"), DefaultValue(0)> Public Property FormTop() As Integer
        Get
            Return _FormTop
        End Get
        Set(ByVal value As Integer)
            _FormTop = value
        End Set
    End Property

    'Method
    Friend Sub Initialize(ByRef Config As Last)
        ''Purpose: Initializes this object.
        ''Input:   None.
        ''Output:  None.
        Try
            ' Any read failure, such as a missing or malformed file, writes the given instance and
            ' reads it back. If that second read also fails, the exception reaches the caller.
            ' Config is replaced through ByRef.
            Config = LoadFromXmlFile()
        Catch ex As Exception
            SaveToXmlFile(Config)
            Config = LoadFromXmlFile()
        End Try
    End Sub

    ''' <summary>
    ''' Also run by the constructor, so any value absent from the file keeps these defaults.
    ''' </summary>
    Friend Sub SetDefaultValue()
        'Purpose: Sets default values.
        'Input:   None.
        'Output:  None.

        'Initializes variable.

        _ComName = _DEF_NAME_COM
        _FormLeft = _DEF_POS_LEFT
        _FormTop = _DEF_POS_TOP
    End Sub

    'Load From Xml File
    Friend Function LoadFromXmlFile() As Last
        'Purpose: Loads data source file.
        'Input:   None.
        'Output:  Return dataSource if file is found; documentNothing if file is not found.

        Using reader As New System.IO.StreamReader(Config.CommConf.Defined.PathTarget_Last, _
                                                   New System.Text.UTF8Encoding(False))
            ' Read as UTF-8 without a byte order mark, to match how SaveToXmlFile writes.
            Dim xmlSerializer As New XmlSerializer(GetType(Last))
            Return DirectCast(xmlSerializer.Deserialize(reader), Last)
        End Using
    End Function

    'Save To Xml File
    Friend Sub SaveToXmlFile(ByVal Instance As Last)
        'Purpose: Saves DataSource.
        'Input:   None.
        'Output:  None.

        'Create default file if it does not exist.
        Common.File.Operation.CreateFile(Config.CommConf.Defined.PathTarget_Last, Nothing)

        'Write the object data to file
        Using writer As New System.IO.StreamWriter(Config.CommConf.Defined.PathTarget_Last, False, _
                                                   New System.Text.UTF8Encoding(False))
            ' The writer truncates the file, so it holds only this instance.
            Dim xmlSerializer As New XmlSerializer(GetType(Last))
            xmlSerializer.Serialize(writer, Instance)
        End Using
    End Sub
End Class
End Namespace
