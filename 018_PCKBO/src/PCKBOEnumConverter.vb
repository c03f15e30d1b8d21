Imports System.ComponentModel
Imports System.Globalization
Imports PELLANOR

''' <summary>
''' Viser en enum-verdi med ledeteksten (Name) fra PCKBOAttribute på verdien, f.eks. i
''' statistikkens lister og i PCKEnum. En verdi uten attributt vises med sitt navn. Har verdien
''' flere navn, er det navnet med attributtet som gjelder.
''' </summary>
Public Class PCKBOEnumConverter
    Inherits EnumConverter

    Public Sub New(ByVal type As Type)
        MyBase.New(type)
    End Sub

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) AndAlso value IsNot Nothing Then
            Dim number = System.Convert.ToInt64([Enum].ToObject(EnumType, value))
            For Each field In EnumType.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
                Dim attr = CType(Attribute.GetCustomAttribute(field, GetType(PCKBOAttribute)), PCKBOAttribute)
                If attr IsNot Nothing AndAlso System.Convert.ToInt64(field.GetValue(Nothing)) = number Then Return attr.Name
            Next
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

    ''' <summary>
    ''' Ledeteksten gir verdien tilbake (f.eks. i filtre og nedtrekkslister); ellers navnet.
    ''' </summary>
    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            For Each field In EnumType.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
                Dim attr = CType(Attribute.GetCustomAttribute(field, GetType(PCKBOAttribute)), PCKBOAttribute)
                If attr IsNot Nothing AndAlso attr.Name = CStr(value) Then Return field.GetValue(Nothing)
            Next
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class
