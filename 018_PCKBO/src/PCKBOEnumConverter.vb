Imports System.ComponentModel
Imports System.Globalization
Imports PELLANOR

''' <summary>
''' Viser en enum-verdi med ledeteksten (Name) fra PCKBOAttribute på verdien, f.eks. i
''' statistikkens lister og i PCKEnum. En verdi uten attributt vises med sitt navn.
''' </summary>
Public Class PCKBOEnumConverter
    Inherits EnumConverter

    Public Sub New(ByVal type As Type)
        MyBase.New(type)
    End Sub

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) AndAlso value IsNot Nothing Then
            Dim field = EnumType.GetField([Enum].GetName(EnumType, value))
            If field IsNot Nothing Then
                Dim attr = CType(Attribute.GetCustomAttribute(field, GetType(PCKBOAttribute)), PCKBOAttribute)
                If attr IsNot Nothing Then Return attr.Name
            End If
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class
