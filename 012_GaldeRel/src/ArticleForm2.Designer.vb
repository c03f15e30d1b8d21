Partial Public Class ArticleForm2
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Private Cam As GARSATOR.webcam
    Friend WithEvents DataGridView4 As GARSATOR.DataGridViewRemap
    Friend WithEvents DataGridViewCommands1 As GARSATOR.DataGridViewCommands

    Private Property Article As New PCKBO.Article

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
            If Cam IsNot Nothing Then
                Cam.Dispose()
                Cam = Nothing
            End If
            If Article IsNot Nothing Then
                Article.Dispose()
                Article = Nothing
            End If
            If DataGridViewCommands1 IsNot Nothing Then
                DataGridViewCommands1.Dispose()
                DataGridViewCommands1 = Nothing
            End If
            If DataGridView4 IsNot Nothing Then
                RemoveHandler DataGridView4.CellContentClick, AddressOf DataGridView4_CellContentClick
                RemoveHandler DataGridView4.EditingControlShowing, AddressOf DataGridView4_EditingControlShowing
                RemoveHandler DataGridView4.KeyDown, AddressOf DataGridView4_KeyDown
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
