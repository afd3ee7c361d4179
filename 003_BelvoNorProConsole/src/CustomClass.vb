Imports System.ComponentModel

''' <summary>
''' One row of a PropertyGrid showing a CustomClass: its label (Name), its value, and whether it
''' can be edited and is shown.
''' </summary>
Public Class CustomProperty
    Private m_strName As String
    Private m_objValue As Object
    Private m_bolReadOnly As Boolean
    Private m_bolVisible As Boolean

    Public Sub New(ByVal strName As String, ByVal objValue As Object, ByVal bolReadOnly As Boolean, ByVal bolVisible As Boolean)
        m_strName = strName
        m_objValue = objValue
        m_bolReadOnly = bolReadOnly
        m_bolVisible = bolVisible
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return m_strName
        End Get
    End Property

    Public Property Value() As Object
        Get
            Return m_objValue
        End Get
        Set(ByVal value As Object)
            m_objValue = value
        End Set
    End Property

    Public ReadOnly Property [ReadOnly]() As Boolean
        Get
            Return m_bolReadOnly
        End Get
    End Property

    Public ReadOnly Property Visible() As Boolean
        Get
            Return m_bolVisible
        End Get
    End Property
End Class

''' <summary>
''' A set of CustomProperty rows that a PropertyGrid shows as the properties of one object:
''' the grid asks this type descriptor for the properties instead of reflecting on the class.
''' </summary>
Public Class CustomClass
    Inherits CollectionBase
    Implements ICustomTypeDescriptor

    Public Sub Add(ByVal objProperty As CustomProperty)
        List.Add(objProperty)
    End Sub

    ''' <summary>
    ''' Removes the first row with this name; no row of that name is no error.
    ''' </summary>
    Public Sub Remove(ByVal strName As String)
        For Each objProperty As CustomProperty In List
            If objProperty.Name = strName Then
                List.Remove(objProperty)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads and writes the Value of one CustomProperty, typed as its current value.
    ''' </summary>
    Private Class CustomPropertyDescriptor
        Inherits PropertyDescriptor

        Private m_objProperty As CustomProperty

        Public Sub New(ByVal objProperty As CustomProperty, ByVal arrAttributes As Attribute())
            MyBase.New(objProperty.Name, arrAttributes)
            m_objProperty = objProperty
        End Sub

        Public Overrides ReadOnly Property ComponentType() As Type
            Get
                Return GetType(CustomClass)
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get
                Return m_objProperty.ReadOnly
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType() As Type
            Get
                If m_objProperty.Value Is Nothing Then Return GetType(String)
                Return m_objProperty.Value.GetType()
            End Get
        End Property

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return False
        End Function

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return m_objProperty.Value
        End Function

        Public Overrides Sub ResetValue(ByVal component As Object)
        End Sub

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            m_objProperty.Value = value
        End Sub

        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class

#Region " ICustomTypeDescriptor "

    Public Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Dim colDescriptors As New PropertyDescriptorCollection(Nothing)
        For Each objProperty As CustomProperty In List
            If objProperty.Visible Then colDescriptors.Add(New CustomPropertyDescriptor(objProperty, attributes))
        Next
        Return colDescriptors
    End Function

    Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Return GetProperties(New Attribute() {})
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

    Public Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, attributes, True)
    End Function

    Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function

#End Region

End Class
