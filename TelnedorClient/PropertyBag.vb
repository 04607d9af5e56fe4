Imports System.ComponentModel

''' <summary>
''' One property shown in a PropertyGrid through a PropertyBag.
''' </summary>
Public Class PropertySpec
    Public Name As String
    Public Type As Type
    Public Category As String
    Public Description As String

    Public Sub New(ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String)
        Me.Name = name
        Me.Type = type
        Me.Category = category
        Me.Description = description
    End Sub
End Class

Public Class PropertySpecEventArgs
    Inherits EventArgs

    Public ReadOnly [Property] As PropertySpec
    Public Value As Object

    Public Sub New(ByVal spec As PropertySpec, ByVal value As Object)
        Me.Property = spec
        Me.Value = value
    End Sub
End Class

''' <summary>
''' An object whose properties are the PropertySpecs in Properties; a PropertyGrid reads each
''' value through the GetValue event.
''' </summary>
Public Class PropertyBag
    Implements ICustomTypeDescriptor

    Public ReadOnly Properties As New List(Of PropertySpec)
    Public Event GetValue As PropertySpecEventHandler

    Private Function ValueOf(ByVal spec As PropertySpec) As Object
        Dim e As New PropertySpecEventArgs(spec, Nothing)
        RaiseEvent GetValue(Me, e)
        Return e.Value
    End Function

    Private Class SpecDescriptor
        Inherits PropertyDescriptor

        Private ReadOnly _bag As PropertyBag
        Private ReadOnly _spec As PropertySpec

        Public Sub New(ByVal bag As PropertyBag, ByVal spec As PropertySpec)
            MyBase.New(spec.Name, New Attribute() {New CategoryAttribute(spec.Category), New DescriptionAttribute(spec.Description)})
            _bag = bag
            _spec = spec
        End Sub

        Public Overrides ReadOnly Property ComponentType As Type
            Get
                Return GetType(PropertyBag)
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType As Type
            Get
                Return _spec.Type
            End Get
        End Property

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return False
        End Function

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return _bag.ValueOf(_spec)
        End Function

        Public Overrides Sub ResetValue(ByVal component As Object)
        End Sub

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        End Sub

        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class

    Public Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Dim list As New List(Of PropertyDescriptor)
        For Each spec As PropertySpec In Properties
            list.Add(New SpecDescriptor(Me, spec))
        Next
        Return New PropertyDescriptorCollection(list.ToArray)
    End Function

    Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Return GetProperties(Nothing)
    End Function

    Public Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function

    Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function

    Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function

    Public Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function

    Public Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    Public Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
        Return Nothing
    End Function

    Public Function GetEditor(ByVal editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
    End Function

    Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    Public Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, attributes, True)
    End Function

    Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function
End Class
