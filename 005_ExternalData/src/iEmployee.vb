''' <summary>
''' Employee, with only a name.
''' </summary>
Public Interface iEmployee

    Property Name As String

End Interface
