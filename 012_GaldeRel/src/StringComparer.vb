''' <summary>
''' Sorterer verdiene i en enum etter navnet sitt (brukes for nedtrekkslistene i SetupForm).
''' </summary>
Public Class StringComparer
    Implements IComparer

    Private ReadOnly mEnumType As Type

    Public Sub New(ByVal EnumType As Type)
        mEnumType = EnumType
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Return String.Compare(System.Enum.GetName(mEnumType, x), System.Enum.GetName(mEnumType, y), StringComparison.CurrentCulture)
    End Function
End Class
