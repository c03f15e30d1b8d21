' A grid editing form for ArticleGroup2 records: loading binds the list to DataGridView1, and the
' buttons commit changes only when the list reports itself valid, with one button also closing the
' form.
Option Infer Off

Imports GARSATOR
Imports PCKBO
Imports PELLANOR

Public Class ArticleGroup2Form
    Private ArticleGroup2s As New SmartList(Of ArticleGroup2)(True)
    Private mOrderLineRules As SmartList(Of PCKBO.OrderLineRule)

    Private Sub ArticleGroup2Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With DataGridView1
            ' Turning auto-generation off means only the columns named below appear.
            .AutoGenerateColumns = False
            .DataSource = ArticleGroup2s
        End With
        ' The columns follow the order of this comma-separated list.
        DataGridViewMaker.GenerateColumns("ID,Name,OrderLineRule,ArticleGroup2No", DataGridView1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' If the list is invalid, nothing is committed and the form stays open.
        If (ArticleGroup2s.IsValid) Then
            ArticleGroup2s.AcceptChanges()
            Me.Close()
        Else
            MsgBox("Noe er galt")
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If (ArticleGroup2s.IsValid) Then
            ArticleGroup2s.AcceptChanges()
        Else
            MsgBox("Noe er galt")
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Closes without calling AcceptChanges.
        Me.Close()
    End Sub

End Class
