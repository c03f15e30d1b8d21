Imports PELLANOR
Imports GARSATOR
Imports PCKBO

''' <summary>
''' Import av varer fra en tekstfil (Admin › Varer): definisjonene (skilletegn, linjer som hoppes
''' over og hvilken kolonne som går til hvilket varefelt) lagres, og filen i TextBox1 importeres med
''' definisjonen som er valgt.
''' </summary>
Public Class ImportArticleDefinitionsForm

    ''' <summary>
    ''' The definitions that DataGridView1 edits. This field is created in Load and stays Nothing
    ''' until then, which is what the guard in the CurrentCellChanged handler tests for.
    ''' </summary>
    Private mDefinitions As SmartList(Of ImportDefinition)

    Private Sub ImportArticleDefinitionsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mDefinitions = New SmartList(Of ImportDefinition)(True)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mDefinitions
        ' Columns are generated after binding and with AutoGenerateColumns off, so the grid shows
        ' only the columns DataGridViewMaker builds. String.Empty passes no explicit column list.
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridView1)
        DataGridView2.AutoGenerateColumns = False
        ' Fills DataGridView2 for whichever row is current after binding. With no definitions,
        ' this clears it.
        ShowFields()
    End Sub

    ''' <summary>
    ''' Feltene til definisjonen som er valgt.
    ''' </summary>
    Private Sub ShowFields()
        ' An empty grid gives Nothing here. So does a row whose bound item is not an
        ' ImportDefinition. Both cases clear the field grid below.
        Dim d = If(DataGridView1.CurrentRow Is Nothing, Nothing, TryCast(DataGridView1.CurrentRow.DataBoundItem, ImportDefinition))
        If d Is Nothing Then
            DataGridView2.DataSource = Nothing
        ElseIf DataGridView2.DataSource IsNot d.ImportFields Then
            DataGridView2.DataSource = d.ImportFields
            DataGridViewMaker.GenerateColumns(String.Empty, DataGridView2)
        End If
    End Sub

    Private Sub DataGridView1_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellChanged
        ' Skips events raised before Load has created mDefinitions.
        If mDefinitions IsNot Nothing Then ShowFields()
    End Sub

    Private Function SaveDefinitions() As Boolean
        ' Validate commits a cell edit still in progress, so the value being typed is part of the
        ' check and the save.
        Me.Validate()
        ' If any definition fails IsValid, nothing is accepted and the caller gets False.
        If Not mDefinitions.IsValid Then
            MessageBox.Show("En av definisjonene mangler navn", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        mDefinitions.AcceptChanges()
        Return True
    End Function

    ' Bla gjennom
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Using ofd As New OpenFileDialog
            ofd.Filter = "Tekstfiler (*.txt;*.csv)|*.txt;*.csv|Alle filer (*.*)|*.*"
            If ofd.ShowDialog() = DialogResult.OK Then TextBox1.Text = ofd.FileName
        End Using
    End Sub

    ' Importer
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' An index at or past Count is the grid's placeholder row, which has no definition behind
        ' it.
        If DataGridView1.CurrentRow Is Nothing OrElse DataGridView1.CurrentRow.Index >= mDefinitions.Count Then
            MessageBox.Show("Velg en definisjon", "Import", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If Not IO.File.Exists(TextBox1.Text) Then
            MessageBox.Show("Finner ikke filen " & TextBox1.Text, "Import", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Definitions are saved before the import, so the import uses them as they stand in the
        ' grid. A failed validation stops the import here.
        If Not SaveDefinitions() Then Exit Sub
        Dim S As New Status("Importerer varer")
        Dim imported As Integer
        ' Import returns the error messages. It reports the number of imported articles through
        ' the ByRef argument.
        Dim errors = mDefinitions(DataGridView1.CurrentRow.Index).Import(TextBox1.Text, imported)
        S.Unload()
        ' At most the first 20 errors are listed; 35 errors show 20 lines. The icon turns to a
        ' warning as soon as there is one error.
        MessageBox.Show(imported & " varer er importert" & If(errors.Count = 0, String.Empty, vbNewLine & vbNewLine & String.Join(vbNewLine, errors.Take(20))), "Import", MessageBoxButtons.OK, If(errors.Count = 0, MessageBoxIcon.Information, MessageBoxIcon.Warning))
    End Sub

    ' Lagre
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        SaveDefinitions()
    End Sub

    ' Lukk
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
