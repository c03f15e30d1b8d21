' Edits one PrintDocument. Its name is bound to a text box, and its Fields and Lists collections
' are bound to two grids with fixed columns. Pressing F12 in either grid opens a picker over the
' properties of Order and writes the chosen name into the current row. Button1 opens a list editor
' for the selected list, passing the element type of the matching generic Order property. The save
' buttons validate first, then either close the form or clear it for the next entry, and the
' search dialog copies a found item's ID into the same instance.
Imports PCKBO
Imports System.Reflection
Imports GARSATOR
Public Class PrintDocumentForm
    Private mPrintDocument As PrintDocument
    Private Sub PrintDocumentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mPrintDocument = New PrintDocument()
        TextBox1.DataBindings.Add("Text", mPrintDocument, "Name")
        ' With automatic columns off, the grid shows only the columns named in the comma-separated
        ' string given to GenerateColumns.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mPrintDocument.Fields
        DataGridViewMaker.GenerateColumns("Field,Left,Top,Bottom,Right,FontName,Size,FontStyle,Format,Align", DataGridView1)
        DataGridView2.AutoGenerateColumns = False
        DataGridView2.DataSource = mPrintDocument.Lists
        DataGridViewMaker.GenerateColumns("Field,Left,Top,Bottom,Right", DataGridView2)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If DataGridView2.CurrentRow IsNot Nothing Then
            Using mForm As New PrintListForm()
                mForm.PrintList = mPrintDocument.Lists(DataGridView2.CurrentRow.Index)
                ' The Order property is looked up by the list's Field text, ignoring case.
                Dim listProperty As System.ComponentModel.PropertyDescriptor = System.ComponentModel.TypeDescriptor.GetProperties(GetType(Order)).Find(mForm.PrintList.Field, True)
                If listProperty Is Nothing OrElse Not listProperty.PropertyType.IsGenericType Then Return
                mForm.PrintListProperty = listProperty.PropertyType.GetGenericArguments()(0)
                mForm.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.F12 Then
            If DataGridView1.CurrentRow IsNot Nothing Then
                Using org As New GARSATOR.SelectField(GetType(Order), False)
                    If org.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        mPrintDocument.Fields(DataGridView1.CurrentRow.Index).Field = org.SelectedField.Name
                        ' A value typed into the grid's new-row placeholder is still pending, so
                        ' EndNew commits that item into Fields at this index.
                        If DataGridView1.CurrentRow.IsNewRow Then mPrintDocument.Fields.EndNew(DataGridView1.CurrentRow.Index)
                    End If
                End Using
            End If
            ' Handled is set on every F12 press, even with no current row, so the grid itself
            ' never acts on the key.
            e.Handled = True
        End If
    End Sub

    Private Sub DataGridView2_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView2.KeyDown
        If e.KeyCode = Keys.F12 Then
            If DataGridView2.CurrentRow IsNot Nothing Then
                Using org As New GARSATOR.SelectField(GetType(Order), True)
                    If org.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        mPrintDocument.Lists(DataGridView2.CurrentRow.Index).Field = org.SelectedField.Name
                        If DataGridView2.CurrentRow.IsNewRow Then mPrintDocument.Lists.EndNew(DataGridView2.CurrentRow.Index)
                    End If
                End Using
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If mPrintDocument.IsValid Then
            mPrintDocument.Save()
            Me.Close()
        Else
            MessageBox.Show(mPrintDocument.Error)
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If mPrintDocument.IsValid Then
            mPrintDocument.Save()
            ' Clearing the same instance, rather than creating a new one, keeps the bindings made
            ' at Load pointed at the object being edited.
            mPrintDocument.Clear()
        Else
            MessageBox.Show(mPrintDocument.Error)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Close()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Using form As New GARSATOR.SmartSearch(Of PrintDocument)()
            form.Controls("DataGridView1").Tag = Me.Name
            If form.ShowDialog() = DialogResult.OK Then
                ' Only the ID is assigned, so the bound instance stays the same object.
                mPrintDocument.ID = form.SelectedItem.ID
            End If
        End Using
    End Sub

End Class
