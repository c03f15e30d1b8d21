Imports System.ComponentModel

''' <summary>
''' Passes on to GARSATOR.ListBindingHelper, which adds the GetListItemProperties overload that
''' Mono's System.Windows.Forms.ListBindingHelper lacks.
''' </summary>
Friend NotInheritable Class ListBindingHelper

    Public Shared Function GetListItemProperties(ByVal dataSource As Object, ByVal dataMember As String, ByVal listAccessors() As PropertyDescriptor) As PropertyDescriptorCollection
        Return GARSATOR.ListBindingHelper.GetListItemProperties(dataSource, dataMember, listAccessors)
    End Function
End Class
