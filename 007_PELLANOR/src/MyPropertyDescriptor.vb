' Presents a property of a nested object as if it belonged to the outer object, so code working
' with property descriptors can treat a path such as Parent.Child like a plain property. An inner
' descriptor reads or writes the value, and an optional parent descriptor first fetches the object
' that holds it; parents may themselves be of this class, forming a chain. GetValue, SetValue,
' CanResetValue, ResetValue and ShouldSerializeValue resolve the holder the same way before
' delegating, while Name and ComponentType report the path and the root type.
Imports System.ComponentModel

Public Class MyPropertyDescriptor
    Inherits PropertyDescriptor

    Private mProperty As PropertyDescriptor
    ''' <summary>
    ''' Descriptor that yields the object holding mProperty, or Nothing when mProperty is read
    ''' straight from the component.
    ''' </summary>
    Private mComponent As PropertyDescriptor
    Private mReadonly As Boolean
    Private mGlobalizedName As String

    Public Sub New([Property] As PropertyDescriptor, Component As PropertyDescriptor, [Readonly] As Boolean)
        ' The base copies name and attributes from the inner descriptor, so Attributes, and with
        ' it the ALTALIOAttribute lookup, reflect the inner property.
        MyBase.New([Property])
        Me.mComponent = Component
        Me.mProperty = [Property]
        Me.mReadonly = [Readonly]
    End Sub
    ''' <summary>
    ''' Counts the ancestors up the parent chain whose type equals the given property's type, plus
    ''' one if that property's type is its own declaring type; each recursive call adds that
    ''' self-reference too, and the subtraction cancels it so it counts once. E.g. two Node-typed
    ''' ancestors and a Node-typed property declared on Node give 3.
    ''' </summary>
    Public Function GetLevelsOf([property] As PropertyDescriptor) As Integer
        Dim i = 0
        If Me.mComponent IsNot Nothing Then
            If Me.mComponent.PropertyType Is [property].PropertyType Then i += 1
            If TypeOf Me.mComponent Is MyPropertyDescriptor Then
                i += DirectCast(Me.mComponent, MyPropertyDescriptor).GetLevelsOf([property])
                If [property].PropertyType Is [property].ComponentType Then i -= 1
            End If
        End If
        If [property].PropertyType Is [property].ComponentType Then i += 1
        Return i
    End Function
    Overrides ReadOnly Property Description() As String
        Get
            Return MyBase.Description
        End Get
    End Property
    ''' <summary>
    ''' The parent's value is fetched anew on every read, so a replaced intermediate object is
    ''' picked up at once.
    ''' </summary>
    Overrides Function GetValue([component] As Object) As Object
        If Me.mComponent IsNot Nothing Then
            Return Me.mProperty.GetValue(Me.mComponent.GetValue([component]))
        Else
            Return Me.mProperty.GetValue([component])
        End If
    End Function

    ''' <summary>
    ''' Read-only when this wrapper was created so or the inner property is.
    ''' </summary>
    Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return Me.mReadonly Or mProperty.IsReadOnly
        End Get
    End Property

    Overrides ReadOnly Property Name() As String
        Get
            If Me.mComponent IsNot Nothing Then
                ' The parent's Name is itself a dotted path when the parent is chained, so the
                ' full path builds up level by level.
                Return Me.mComponent.Name & "." & Me.mProperty.Name
            Else : Return Me.mProperty.Name
            End If
        End Get
    End Property
    ''' <summary>
    ''' Built once on first read and then cached. Each segment uses the ALTALIOAttribute name
    ''' when present and the property name otherwise. A MyPropertyDescriptor parent contributes
    ''' its own GlobalizedName.
    ''' </summary>
    ReadOnly Property GlobalizedName() As String
        Get
            ' E.g. a plain parent Owner carrying an attribute named X and a child City without one
            ' give X.City; the result is not rebuilt if parent names change later.
            If Me.mGlobalizedName Is Nothing Then
                Dim attbr As ALTALIOAttribute = CType(Attributes(GetType(ALTALIOAttribute)), ALTALIOAttribute)
                If Me.mComponent IsNot Nothing Then
                    Dim comp As MyPropertyDescriptor = TryCast(Me.mComponent, MyPropertyDescriptor)
                    If comp Is Nothing Then
                        Dim comattr As ALTALIOAttribute = CType(Me.mComponent.Attributes(GetType(ALTALIOAttribute)), ALTALIOAttribute)
                        If comattr Is Nothing Then
                            If attbr Is Nothing Then
                                Me.mGlobalizedName = Me.mComponent.Name & "." & Me.mProperty.Name
                            Else
                                Me.mGlobalizedName = Me.mComponent.Name & "." & attbr.Name
                            End If
                        Else
                            If attbr Is Nothing Then
                                Me.mGlobalizedName = comattr.Name & "." & Me.mProperty.Name
                            Else
                                Me.mGlobalizedName = comattr.Name & "." & attbr.Name
                            End If
                        End If
                    Else
                        If attbr Is Nothing Then
                            Me.mGlobalizedName = comp.GlobalizedName & "." & Me.mProperty.Name
                        Else
                            Me.mGlobalizedName = comp.GlobalizedName & "." & attbr.Name
                        End If
                    End If
                Else
                    If attbr Is Nothing Then
                        Me.mGlobalizedName = Me.mProperty.Name
                    Else
                        Me.mGlobalizedName = attbr.Name
                    End If
                End If
            End If
            Return Me.mGlobalizedName
        End Get
    End Property

    Overrides Sub SetValue([component] As Object, value As Object)
        If Me.mComponent IsNot Nothing Then
            Me.mProperty.SetValue(Me.mComponent.GetValue([component]), value)
        Else
            Me.mProperty.SetValue([component], value)
        End If
    End Sub

    Overrides Function CanResetValue([component] As Object) As Boolean
        Return Me.mProperty.CanResetValue(If(Me.mComponent IsNot Nothing, Me.mComponent.GetValue([component]), [component]))
    End Function

    ''' <summary>
    ''' A nested descriptor reports the root's component type, since its values are read from the
    ''' outer objects.
    ''' </summary>
    Overrides ReadOnly Property ComponentType() As Type
        Get
            If Me.mComponent Is Nothing Then
                Return Me.mProperty.ComponentType
            Else
                Return Me.mComponent.ComponentType
            End If
        End Get
    End Property

    Overrides ReadOnly Property PropertyType() As Type
        Get
            Return Me.mProperty.PropertyType
        End Get
    End Property

    Overrides Sub ResetValue([component] As Object)
        Me.mProperty.ResetValue(If(Me.mComponent IsNot Nothing, Me.mComponent.GetValue([component]), [component]))
    End Sub

    Overrides Function ShouldSerializeValue([component] As Object) As Boolean
        Return Me.mProperty.ShouldSerializeValue(If(Me.mComponent IsNot Nothing, Me.mComponent.GetValue([component]), [component]))
    End Function

    Overrides ReadOnly Property Attributes() As AttributeCollection
        Get
            Return MyBase.Attributes
        End Get
    End Property
End Class
