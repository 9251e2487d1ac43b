' Lets a property show a different caption wherever components are described through
' TypeDescriptor. The attribute holds the caption. The converter hands out the type's properties,
' each wrapped in a descriptor. The descriptor returns that caption as its DisplayName and passes
' every other member and all value access through to the descriptor it wraps. A class opts in by
' using the converter as its type converter and tagging its properties with the attribute.
Imports System.ComponentModel

Namespace Config
''' <summary>
''' The attribute is allowed only on properties, and the name passed to the constructor is stored
''' and returned unchanged.
''' </summary>
<AttributeUsage(AttributeTargets.Property)> _
Public Class PropertyDisplayNameAttribute
    Inherits Attribute

    Private _PropertyDisplayName As String

    Public Sub New(ByVal Name As String)
        _PropertyDisplayName = Name
    End Sub

    Public ReadOnly Property PropertyDisplayName() As String
        Get
            Return _PropertyDisplayName
        End Get
    End Property

End Class

Public Class PropertyDisplayConverter
    Inherits TypeConverter

    ''' <summary>
    ''' Builds a new collection on each call by wrapping each descriptor returned for the instance
    ''' under the given filters. Passing True skips any custom type descriptor, so the list comes
    ''' from the type's own properties. An instance with no properties yields an empty collection.
    ''' </summary>
    Public Overloads Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, _
        ByVal instance As Object, ByVal filters() As Attribute) As PropertyDescriptorCollection

        Dim PropertyDescriptorColl As New PropertyDescriptorCollection(Nothing)

        Dim PDC As PropertyDescriptorCollection = TypeDescriptor.GetProperties(instance, filters, True)

        Dim PD As PropertyDescriptor

        For Each PD In PDC
            PropertyDescriptorColl.Add(New PropertyDisplayPropertyDescriptor(PD))
        Next

        Return PropertyDescriptorColl
    End Function

    ''' <summary>
    ''' Returning True tells callers that the value has sub-properties they can list through
    ''' GetProperties.
    ''' </summary>
    Public Overloads Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class

Public Class PropertyDisplayPropertyDescriptor
    Inherits PropertyDescriptor

    Private _PropertyDescriptor As PropertyDescriptor

    Public Sub New(ByVal pd As PropertyDescriptor)
        MyBase.New(pd)
        _PropertyDescriptor = pd
    End Sub

    Public Overloads Overrides ReadOnly Property Category() As String
        Get
            Return _PropertyDescriptor.Category
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return _PropertyDescriptor.ComponentType
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property Description() As String
        Get
            Return _PropertyDescriptor.Description
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property DisplayName() As String
        Get
            ' Looks up the attribute on the wrapped descriptor. When it is absent, the wrapped
            ' descriptor's own display name is used, so untagged properties keep their usual
            ' caption.
            Dim PropertyDisplayNameAttribute As PropertyDisplayNameAttribute = CType(_PropertyDescriptor.Attributes(GetType(PropertyDisplayNameAttribute)), PropertyDisplayNameAttribute)
            If PropertyDisplayNameAttribute IsNot Nothing Then
                Return PropertyDisplayNameAttribute.PropertyDisplayName
            Else
                Return _PropertyDescriptor.DisplayName
            End If
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return _PropertyDescriptor.IsReadOnly
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property PropertyType() As System.Type
        Get
            Return _PropertyDescriptor.PropertyType
        End Get
    End Property

    Public Overloads Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        _PropertyDescriptor.SetValue(component, value)
    End Sub

    Public Overloads Overrides Sub ResetValue(ByVal component As Object)
        _PropertyDescriptor.ResetValue(component)
    End Sub

    Public Overloads Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return _PropertyDescriptor.CanResetValue(component)
    End Function

    Public Overloads Overrides Function GetValue(ByVal component As Object) As Object
        Return _PropertyDescriptor.GetValue(component)
    End Function

    Public Overloads Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return _PropertyDescriptor.ShouldSerializeValue(component)
    End Function

End Class

End Namespace
