''' <summary>
''' Grid column whose cells are MultiCheckboxCell, edited through a checkbox drop-down.
''' </summary>
Public Class MultiCheckboxColumn
    Inherits DataGridViewColumn

    Public Sub New()
        MyBase.New(New MultiCheckboxCell)
    End Sub


End Class
