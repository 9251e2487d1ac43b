' Holds one shared set of path strings, shown under the Path category in a property grid, and
' stores it as UTF-8 XML without a byte-order mark. Callers reach the current set through
' Instance. LoadFromXmlFile replaces that shared object with a newly deserialized one, and
' SaveToXmlFile writes the shared object out. Because loading swaps the object, a reference taken
' from Instance before a load keeps pointing at the old values.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Namespace Sw
<Serializable()> _
<TypeConverterAttribute(GetType(ExpandableObjectConverter))> _
Public NotInheritable Class ConfigPath

    Private Const _CAT_PATH = "Path"

    <NonSerialized()>
    Private Shared _singleton As New ConfigPath()
    ''' <summary>
    ''' Private, so code outside this class cannot create extra instances with New.
    ''' </summary>
    Private Sub New()
    End Sub
    <XmlIgnore()>
    Public Shared Property Instance() As ConfigPath
        Get
            ' Instance may be set to Nothing; the next read then builds a fresh instance with
            ' every path empty.
            If _singleton Is Nothing Then
                _singleton = New ConfigPath()
            End If
            Return _singleton
        End Get
        Set(value As ConfigPath)
            _singleton = value
        End Set
    End Property

    ''' <summary>
    ''' Un-default Behaviour
    ''' </summary>
    <Category(_CAT_PATH)>
    <DefaultValue("")>
    Public Property PathSv As String = String.Empty

    ''' <summary>
    ''' Un-default Behaviour
    ''' </summary>
    <Category(_CAT_PATH)>
    <DefaultValue("")>
    Public Property PathMdLd As String = String.Empty

    ''' <summary>
    ''' Un-default Behaviour
    ''' </summary>
    <Category(_CAT_PATH)>
    <DefaultValue("")>
    Public Property PathMdAp As String = String.Empty

    ''' <summary>
    ''' Un-default Behaviour
    ''' </summary>
    <Category(_CAT_PATH)>
    <DefaultValue("")>
    Public Property PathDpLd As String = String.Empty

    ''' <summary>
    ''' Un-default Behaviour
    ''' </summary>
    <Category(_CAT_PATH)>
    <DefaultValue("")>
    Public Property PathDpAp As String = String.Empty

    ''' <summary>
    ''' Un-default Behaviour
    ''' </summary>
    <Category(_CAT_PATH)>
    <DefaultValue("")>
    Public Property PathDtAp As String = String.Empty

    Public Shared Function LoadFromXmlFile(
                                  Path As String,
                                  Optional ByRef Message As String = Nothing
                        ) As Boolean
        Try
            Using sr As New System.IO.StreamReader(Path, New System.Text.UTF8Encoding(False))
                Dim serializer As New Xml.Serialization.XmlSerializer(GetType(ConfigPath))
                ' The shared instance is replaced only when the whole read succeeds, so a missing
                ' or malformed file leaves the previous values in place.
                _singleton = serializer.Deserialize(sr)
            End Using
        Catch ex As Exception
            ' Any failure puts the full exception text in Message, which callers may omit, and is
            ' reported as False instead of being thrown.
            Message = ex.ToString()
            Return False
        End Try
        Return True
    End Function

    Public Shared Function SaveToXmlFile(
                                  Path As String,
                                  Optional ByRef Message As String = Nothing
                          ) As Boolean
        Try
            ' Append is False, so an existing file is overwritten rather than extended.
            Using sw As New StreamWriter(Path, False, New System.Text.UTF8Encoding(False))
                Dim serializer As New Xml.Serialization.XmlSerializer(GetType(ConfigPath))
                ' XmlSerializer skips members whose value equals their DefaultValue, so empty
                ' paths are left out of the file and come back as String.Empty from their
                ' initializers when the file is loaded.
                serializer.Serialize(sw, _singleton)
            End Using
        Catch ex As Exception
            Message = ex.ToString()
            Return False
        End Try
        Return True
    End Function
End Class
End Namespace
