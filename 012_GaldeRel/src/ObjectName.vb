''' <summary>
''' Pairs a value of any type with a text label; ToString returns only the label.
''' </summary>
Public Class ObjectName(Of T)
    Public Obj As T
    Public Name As String
    Public Sub New(ByVal obj As T, ByVal name As String)
        Me.Obj = obj
        Me.Name = name
    End Sub
    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
