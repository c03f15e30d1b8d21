Imports System.ComponentModel

''' <summary>
''' GetListItemProperties(dataSource, dataMember, listAccessors), which Mono's
''' System.Windows.Forms.ListBindingHelper lacks (it throws NotImplementedException there), made
''' from the overloads Mono has. The other overloads GARSATOR calls pass straight on.
''' </summary>
Public NotInheritable Class ListBindingHelper

    Public Shared Function GetListItemProperties(ByVal dataSource As Object) As PropertyDescriptorCollection
        Return System.Windows.Forms.ListBindingHelper.GetListItemProperties(dataSource)
    End Function

    Public Shared Function GetListItemProperties(ByVal dataSource As Object, ByVal dataMember As String, ByVal listAccessors() As PropertyDescriptor) As PropertyDescriptorCollection
        If String.IsNullOrEmpty(dataMember) Then
            Return System.Windows.Forms.ListBindingHelper.GetListItemProperties(dataSource, listAccessors)
        End If
        Dim Accessors As New List(Of PropertyDescriptor)
        For Each Part As String In dataMember.Split("."c)
            Dim Member As PropertyDescriptor = System.Windows.Forms.ListBindingHelper.GetListItemProperties(dataSource, Accessors.ToArray).Find(Part, True)
            If Member Is Nothing Then Throw New ArgumentException("DataMember property '" & dataMember & "' cannot be found on the DataSource.")
            Accessors.Add(Member)
        Next
        If listAccessors IsNot Nothing Then Accessors.AddRange(listAccessors)
        Return System.Windows.Forms.ListBindingHelper.GetListItemProperties(dataSource, Accessors.ToArray)
    End Function

    Public Shared Function GetList(ByVal dataSource As Object, ByVal dataMember As String) As Object
        Return System.Windows.Forms.ListBindingHelper.GetList(dataSource, dataMember)
    End Function

    ''' <summary>
    ''' Mono looks a DataMember up on the list rather than on its items and gives the member's own
    ''' type; as in .NET, a list member gives the type of its items.
    ''' </summary>
    Public Shared Function GetListItemType(ByVal dataSource As Object, ByVal dataMember As String) As Type
        If String.IsNullOrEmpty(dataMember) Then Return System.Windows.Forms.ListBindingHelper.GetListItemType(dataSource, dataMember)
        Dim Member As Type = If(GetListItemProperties(dataSource, dataMember.Substring(0, Math.Max(0, dataMember.LastIndexOf("."c))), Nothing).Find(dataMember.Substring(dataMember.LastIndexOf("."c) + 1), True)?.PropertyType, GetType(Object))
        Return If(Member.GetProperty("Item", {GetType(Integer)})?.PropertyType, Member)
    End Function
End Class
