' Edits a PrintList by binding its Field text to a text box and showing its Fields and nested
' Lists in two grids. Pressing F12 in either grid picks a field name from the properties of the
' type held in PrintListProperty. Button1 opens another instance of this form for the selected
' nested list, passing it the element type of the matching generic property, so editing recurses
' down the data model. Both properties should be set before the form is shown, and a missing
' PrintList closes it at load. Button2 closes the form only when the list reports itself valid.
Imports PCKBO
Imports PELLANOR
Imports GARSATOR
Imports System.ComponentModel

Public Class PrintListForm

    Private mPrintList As PrintList
    ''' <summary>
    ''' Type whose properties SelectField offers; for a child form it is the element type of a
    ''' generic collection property.
    ''' </summary>
    Private mPrintListProperty As Type

    Public Property PrintList() As PrintList
        Get
            Return mPrintList
        End Get
        Set(ByVal value As PrintList)
            mPrintList = value
        End Set
    End Property

    Public Property PrintListProperty() As Type
        Get
            Return mPrintListProperty
        End Get
        Set(ByVal value As Type)
            mPrintListProperty = value
        End Set
    End Property

    Private Sub PrintDocumentForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' With no list there is nothing to bind, so the form closes itself at once.
        If mPrintList Is Nothing Then
            Me.Close()
            Exit Sub
        End If

        TextBox1.DataBindings.Add("Text", mPrintList, "Field")

        ' Columns come only from the comma-separated names passed to GenerateColumns, not from
        ' every public property.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mPrintList.Fields
        DataGridViewMaker.GenerateColumns("Field,Left,Top,Bottom,Right,FontName,Size,FontStyle,Format,Align", DataGridView1)

        DataGridView2.AutoGenerateColumns = False
        DataGridView2.DataSource = mPrintList.Lists
        DataGridViewMaker.GenerateColumns("Field,Left,Top,Bottom,Right", DataGridView2)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If DataGridView2.CurrentRow Is Nothing Then Exit Sub
        Using f As New PrintListForm
            f.PrintList = mPrintList.Lists(DataGridView2.CurrentRow.Index)
            ' Finds the nested list's Field name on the parent type, ignoring case; a property
            ' typed List(Of T) yields T, while a missing or non-generic property opens no child
            ' form.
            Dim pd As PropertyDescriptor = TypeDescriptor.GetProperties(mPrintListProperty).Find(f.PrintList.Field, True)
            If pd Is Nothing OrElse Not pd.PropertyType.IsGenericType Then Exit Sub
            f.mPrintListProperty = pd.PropertyType.GetGenericArguments(0)
            f.ShowDialog()
        End Using
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.F12 Then
            If DataGridView1.CurrentRow IsNot Nothing Then
                Using sf As New SelectField(mPrintListProperty, False)
                    If sf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        mPrintList.Fields(DataGridView1.CurrentRow.Index).Field = sf.SelectedField.Name
                        ' A value set on the grid's new-row placeholder is committed with EndNew
                        ' so the pending item stays in the collection.
                        If DataGridView1.CurrentRow.IsNewRow Then CType(mPrintList.Fields, Global.PELLANOR.PCK.BindingList(Of PCKBO.PrintField)).EndNew(DataGridView1.CurrentRow.Index)
                    End If
                End Using
            End If
            ' Marks F12 as handled so the grid does no further processing of that key.
            e.Handled = True
        End If
    End Sub

    Private Sub DataGridView2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView2.KeyDown
        If e.KeyCode = Keys.F12 Then
            If DataGridView2.CurrentRow IsNot Nothing Then
                Using sf As New SelectField(mPrintListProperty, True)
                    If sf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        mPrintList.Lists(DataGridView2.CurrentRow.Index).Field = sf.SelectedField.Name
                        If DataGridView2.CurrentRow.IsNewRow Then CType(mPrintList.Lists, Global.PELLANOR.PCK.BindingList(Of PCKBO.PrintList)).EndNew(DataGridView2.CurrentRow.Index)
                    End If
                End Using
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If mPrintList.IsValid Then
            Me.Close()
        Else
            ' Shows the list's error text and leaves the form open for correction.
            MessageBox.Show(mPrintList.Error)
        End If
    End Sub
End Class
