' Handlers for a statistics form whose grid rows may carry a customer object in their Tag and
' whose cells may carry an article ID. Selected customer rows feed either the mail client, as a
' comma-joined address string, or an SMS dialog, as a list of numbers. Two sort comparers keep sum
' or total rows from being ranked against data, and they order DBNull before values. Other
' handlers read shared form state such as mSumRows, mActiveFilters, the mDiagram fields and
' mStatisticsRowLimit, which they pass to chart and filter dialogs.
Imports System.ComponentModel
Imports PELLANOR
Imports GARSATOR
Imports PCKBO
Imports PCKBO.SMS
Imports System.Collections.Generic
Imports System.Windows.Forms

Partial Public Class StatisticsForm
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Collects at most one address per customer number, preferring Email and falling back to Email2,
  ''' so two selected rows for customer 7 give one address. A row with a Tag counts as a customer
  ''' row even without an address, which lets the handler tell "no addresses" apart from "not a
  ''' customer statistic". Tag members are reached through late binding.
  ''' </summary>
  Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
    If DataGridView1.SelectedRows.Count > 0 Then
      Dim _S As New Dictionary(Of Integer, String)
      Dim _FoundCustomer As Boolean = False
      For Each R As DataGridViewRow In DataGridView1.SelectedRows
        If R.Tag IsNot Nothing Then
          _FoundCustomer = True
          If Not _S.ContainsKey(R.Tag.CustomerNo) Then
            If R.Tag.Email <> String.Empty Then
              _S.Add(R.Tag.CustomerNo, R.Tag.Email)
            ElseIf R.Tag.Email2 <> String.Empty Then
              _S.Add(R.Tag.CustomerNo, R.Tag.Email2)
            End If
          End If
        End If
      Next
      If _S.Count > 0 Then
        MessageBox.Show("E-post programmet vil åpnes med kundenes adresser som blindkopi, ikke som til-adresser." & vbNewLine & "Dette så ikke kundene skal se hverandres adresser." & vbNewLine & "Sett gjerne din egen eller firmaets adresse i til-feltet", "E-post", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' The array is sized exactly to the dictionary count, so Join yields "a@x,b@y" with no
        ' trailing comma. The message above tells the user these go as blind copy, and they are
        ' passed as the second SendMail argument.
        Dim S(_S.Count - 1) As String
        _S.Values.CopyTo(S, 0)
        SimpleMapi.SendMail(String.Empty, Join(S, ","), String.Empty, String.Empty, Nothing)
      Else
        If _FoundCustomer Then
          MessageBox.Show("Ingen av kundene på valgte rader hadde noe e-post adresse innlagt", "Ingen e-post adresser", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
          MessageBox.Show("Du må kjøre statistikk på kunde for å kunne sende e-post", "Ingen e-post adresser", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
      End If
    Else
      MessageBox.Show("Du har ikke valgt noen rader", "Ingen rader valgt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If
  End Sub

  ''' <summary>
  ''' Works like the e-mail handler, but duplicates are removed by number text rather than by
  ''' customer. Telephone is taken when MobileNo.IsValid accepts it, otherwise Phone. A customer
  ''' with neither valid number adds nothing but still sets _FoundCustomer. The Tag is cast directly
  ''' to Customer, so a Tag of another type throws here.
  ''' </summary>
  Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
    If DataGridView1.SelectedRows.Count > 0 Then
      Dim _Numbers As New List(Of String)
      Dim _FoundCustomer As Boolean = False
      For Each R As DataGridViewRow In DataGridView1.SelectedRows
        If R.Tag IsNot Nothing Then
          _FoundCustomer = True
          If MobileNo.IsValid(CType(R.Tag, Customer).Telephone) Then
            If Not _Numbers.Contains(CType(R.Tag, Customer).Telephone) Then
              _Numbers.Add(CType(R.Tag, Customer).Telephone)
            End If
          ElseIf MobileNo.IsValid(CType(R.Tag, Customer).Phone) Then
            If Not _Numbers.Contains(CType(R.Tag, Customer).Phone) Then
              _Numbers.Add(CType(R.Tag, Customer).Phone)
            End If
          End If
        End If
      Next
      If _Numbers.Count > 0 Then
        Using SendSMSForm As New SendSMSForm(_Numbers)
          SendSMSForm.ShowDialog()
        End Using
      Else
        If _FoundCustomer Then
          MessageBox.Show("Ingen av kundene på valgte rader hadde noe gyldig mobilnr. innlagt", "Ingen mobilnr.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
          MessageBox.Show("Du må kjøre statistikk på kunde for å kunne sende SMS", "Ingen mobilnr.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
      End If
    Else
      MessageBox.Show("Du har ikke valgt noen rader", "Ingen rader valgt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If

  End Sub

  Private Sub CheckBox3_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckStateChanged
    ' Indeterminate is shown as the "only uninvoiced" variant, and both Checked and Unchecked show
    ' the plain uninvoiced text.
    If CheckBox3.CheckState = CheckState.Indeterminate Then
      CheckBox3.Text = My.Resources.LocalizedFormStrings.StatisticsForm_OnlyUnInvoiced
    Else
      CheckBox3.Text = My.Resources.LocalizedFormStrings.StatisticsForm_UnInvoiced
    End If
  End Sub

  ''' <summary>
  ''' A click on a checked item moves it to Indeterminate instead of the default next state.
  ''' </summary>
  Private Sub CheckedListBox1_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
    If e.CurrentValue = CheckState.Checked Then
      e.NewValue = CheckState.Indeterminate
    End If
  End Sub

  ''' <summary>
  ''' Comparer for the pivot layout, where the grid's last row is held out of ranking. Any
  ''' comparison involving it reports equal. DBNull ranks below every value, so DBNull against 5
  ''' gives -1 and the empty cell comes first ascending. Values that are not IComparable compare as
  ''' equal.
  ''' </summary>
  Private Sub DataGridView1_PivotSortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs)
    If e.RowIndex1 = DataGridView1.RowCount - 1 Then
      e.SortResult = 0
    ElseIf e.RowIndex2 = DataGridView1.RowCount - 1 Then
      e.SortResult = 0
    ElseIf e.CellValue1 Is DBNull.Value Then
      If e.CellValue2 Is DBNull.Value Then
        e.SortResult = 0
      Else
        e.SortResult = -1
      End If
    ElseIf e.CellValue2 Is DBNull.Value Then
      e.SortResult = 1
    Else
      Dim _Compare As IComparable = TryCast(e.CellValue1, IComparable)
      If _Compare IsNot Nothing Then
        e.SortResult = _Compare.CompareTo(e.CellValue2)
      Else
        e.SortResult = 0
      End If
    End If
    e.Handled = True
  End Sub

  ''' <summary>
  ''' Same ordering rules as the pivot comparer, but the rows held out are the indexes listed in
  ''' mSumRows(0), not just the last row. A comparison touching any of them reports equal.
  ''' </summary>
  Private Sub DataGridView1_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs)
    e.Handled = True
    If mSumRows(0).Contains(e.RowIndex1) OrElse mSumRows(0).Contains(e.RowIndex2) Then
      e.SortResult = 0
    Else
      If e.CellValue1 Is DBNull.Value Then
        If e.CellValue2 Is DBNull.Value Then
          e.SortResult = 0
        Else
          e.SortResult = -1
        End If
      ElseIf e.CellValue2 Is DBNull.Value Then
        e.SortResult = 1
      Else
        Dim _Compare As IComparable = TryCast(e.CellValue1, IComparable)
        If _Compare IsNot Nothing Then
          e.SortResult = _Compare.CompareTo(e.CellValue2)
        Else
          e.SortResult = 0
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' The heading uses both date pickers' date and time. The footer names only active filters with a
  ''' non-empty SqlWhereString. A filter "Kunde" whose List holds (3,"A") and (5,"B") appends "
  ''' Kunde ID er lik 3 (A), 5 (B)". With an empty List, From is shown only when its ID is above
  ''' zero.
  ''' </summary>
  Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
    Using Chart As New ChartForm
      Chart.Heading = "Statistikk " & DateTimePicker1.Value.ToShortDateString & " " & DateTimePicker1.Value.ToShortTimeString & " - " & DateTimePicker2.Value.ToShortDateString & " " & DateTimePicker2.Value.ToShortTimeString
      If mActiveFilters IsNot Nothing Then
        For I As Integer = 0 To mActiveFilters.Count - 1
          If mActiveFilters(I).SqlWhereString <> String.Empty Then
            Chart.Footer &= "  " & mActiveFilters(I).Name & " ID"
            If mActiveFilters(I).List.Count > 0 Then
              Chart.Footer &= " er lik " & mActiveFilters(I).List(0).ID & " (" & mActiveFilters(I).List(0).Name & ")"
              For J As Integer = 1 To mActiveFilters(I).List.Count - 1
                Chart.Footer &= ", " & mActiveFilters(I).List(J).ID & " (" & mActiveFilters(I).List(J).Name & ")"
              Next
            Else
              If mActiveFilters(I).From.ID > 0 Then
                Chart.Footer &= " er lik " & mActiveFilters(I).From.ID & " (" & mActiveFilters(I).From.Name & ")"
              End If
            End If
          End If
        Next
      End If
      Chart.GroupName = mDiagramGroupName
      Chart.SubGroupName = mDiagramSubGroupName
      Chart.ValueName = mDiagramValueName
      Chart.Values = mDiagramData
      Chart.ShowDialog()
    End Using
  End Sub

  ''' <summary>
  ''' Only cells whose value has a numeric TypeCode are added. An empty cell gives Nothing from
  ''' GetType and so TypeCode.Empty. DBNull and numeric text also fall to the not-summed count. The
  ''' message reports both counts so the user can see skipped cells.
  ''' </summary>
  Private Sub SummerValgteCellerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SummerValgteCellerToolStripMenuItem.Click
    Dim Sum As Decimal
    Dim iC As Integer
    Dim iI As Integer
    For Each C As DataGridViewCell In DataGridView1.SelectedCells
      Select Case Type.GetTypeCode(C.Value?.GetType)
        Case TypeCode.Byte, TypeCode.SByte, TypeCode.UInt16, TypeCode.UInt32, TypeCode.UInt64, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Decimal, TypeCode.Double, TypeCode.Single
          ' C.Value is an Object, so this addition relies on late-bound conversion to Decimal.
          Sum += C.Value
          iC += 1
        Case Else
          iI += 1
      End Select
    Next
    MessageBox.Show("Sum " & Sum.ToString("n") & vbNewLine & vbNewLine & "Summerte celler: " & iC & vbNewLine & "Ikke summerte celler: " & iI, "Sum av cellene...", MessageBoxButtons.OK, MessageBoxIcon.Information)
  End Sub

  ''' <summary>
  ''' Handles a double-click anywhere in a cell, its text included. The cell Tag holds an article ID,
  ''' and cells without a Tag do nothing.
  ''' </summary>
  Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
    ' Negative indexes come from header clicks, so checking them first keeps Rows and Cells from
    ' being indexed out of range.
    If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag IsNot Nothing Then
      Using ArticleForm2 As New ArticleForm2
        ArticleForm2.EditArticle.ID = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag
        ArticleForm2.ShowDialog()
      End Using
    End If
  End Sub

  Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToExcelBtn.Click
    ' Process.Start opens the path returned by MakeExcelFile with the program associated with that
    ' file type.
    Process.Start(DataGridViewRemap.MakeExcelFile(DataGridView1))
  End Sub

  ''' <summary>
  ''' SelectedIndex above zero skips an item already at the top. The check state is read before
  ''' removal because removing and reinserting an item does not keep its state. It is restored on
  ''' the item's new index.
  ''' </summary>
  Private Sub MoveToTop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveToTop.Click
    If CheckedListBox1.SelectedItem IsNot Nothing AndAlso CheckedListBox1.SelectedIndex > 0 Then
      Dim s As System.Windows.Forms.CheckState = CheckedListBox1.GetItemCheckState(CheckedListBox1.SelectedIndex)
      Dim Str As Object = CheckedListBox1.SelectedItem
      CheckedListBox1.Items.Remove(Str)
      CheckedListBox1.Items.Insert(0, Str)
      CheckedListBox1.SelectedItem = CheckedListBox1.Items(0)
      CheckedListBox1.SetItemCheckState(CheckedListBox1.SelectedIndex, s)
    End If
  End Sub

  Private Sub MoveToBottom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveToBottom.Click
    ' The upper bound skips an item already last. As when moving to the top, the check state is
    ' captured before Remove and reapplied after Add.
    If CheckedListBox1.SelectedItem IsNot Nothing AndAlso CheckedListBox1.SelectedIndex < CheckedListBox1.Items.Count - 1 Then
      Dim s As System.Windows.Forms.CheckState = CheckedListBox1.GetItemCheckState(CheckedListBox1.SelectedIndex)
      Dim Str As Object = CheckedListBox1.SelectedItem
      CheckedListBox1.Items.Remove(Str)
      CheckedListBox1.Items.Add(Str)
      CheckedListBox1.SelectedItem = Str
      CheckedListBox1.SetItemCheckState(CheckedListBox1.SelectedIndex, s)
    End If
  End Sub

  ''' <summary>
  ''' The dialog opens at Button13's location converted to screen coordinates and receives the
  ''' mStatisticsRowLimit collection.
  ''' </summary>
  Private Sub Button18_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button18.Click
    Using _NumberFiltersForm As New StatisticsNumberFiltersForm
      _NumberFiltersForm.Filters = mStatisticsRowLimit
      _NumberFiltersForm.Top = (PointToScreen(Button13.Location)).Y
      _NumberFiltersForm.Left = (PointToScreen(Button13.Location)).X
      _NumberFiltersForm.ShowDialog()

      ' The button's colour is first reset to Button12's colour and turns red only if some filter
      ' has a CompareOperator above zero and a non-empty Value. A filter with only one of these
      ' set leaves the button in the normal colour.
      Button18.ForeColor = Button12.ForeColor
      For Each _Filter As StatisticsNumberFilter In mStatisticsRowLimit
        If _Filter.CompareOperator > 0 AndAlso Not String.IsNullOrEmpty(_Filter.Value) Then
          Button18.ForeColor = Color.Red
          Exit For
        End If
      Next
    End Using
  End Sub

End Class
