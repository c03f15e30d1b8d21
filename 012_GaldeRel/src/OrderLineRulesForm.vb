' Order line rules are loaded into an editable grid, and the user can save them and close the form
' (Button1), save them and keep it open (Button2), or close it without saving (Button3).
Imports PELLANOR
Imports PCKBO

Public Class OrderLineRulesForm
    Private mOrderLineRules As SmartList(Of OrderLineRule)
    Private mSetup As Setup
    Private Sub OrderLineRulesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mOrderLineRules = New SmartList(Of OrderLineRule)(True)
        mSetup = New Setup

        ' Auto-generation is off so that the grid shows only the columns that GenerateColumns
        ' builds from this comma-separated list of property names.
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.DataSource = mOrderLineRules
        GARSATOR.DataGridViewMaker.GenerateColumns("ID,Name,UseAlternativePrice,CheckValidity,ReducedVat,SortOrder", Me.DataGridView1)


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mOrderLineRules.IsValid Then
            mOrderLineRules.AcceptChanges()
            Me.Close()
        Else
            ' When the list is invalid, nothing is accepted and the form stays open. Each invalid
            ' rule adds one line of the form Name:Error to the message.
            Dim err As String = String.Empty
            For Each o As OrderLineRule In mOrderLineRules
                If Not o.IsValid Then
                    err &= o.Name & ":" & o.Error & vbNewLine
                End If
            Next
            MsgBox(err)
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' This does the same check and save as Button1, but the form stays open so editing can go
        ' on.
        If mOrderLineRules.IsValid Then
            mOrderLineRules.AcceptChanges()
        Else
            Dim err As String = String.Empty
            For Each o As OrderLineRule In mOrderLineRules
                If Not o.IsValid Then
                    err &= o.Name & ":" & o.Error & vbNewLine
                End If
            Next
            MsgBox(err)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
