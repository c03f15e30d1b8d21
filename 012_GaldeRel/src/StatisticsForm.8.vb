' Loads a saved statistics definition into the form when one is picked in ListBox1. Each
' definition is a comma-separated string from the StatisticsSetup setting: field 0 is the name
' matched against the selection, and later fields hold semicolon-separated group and value ids,
' option flags, filters and row limits. The handler reorders and checks the items of both checked
' lists, refills mStatisticsFilters and mStatisticsRowLimit, then calls a Button handler to
' rebuild the grid. Entries stored as old names rather than ids are mapped through
' FindOldGroupName and FindOldValueName, and any exception while applying a definition clears the
' lists and filters and shows an error.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Partial Public Class StatisticsForm
    Inherits System.Windows.Forms.Form

#Disable Warning IDE0044 ' Legg til modifikatoren for kun lesing
#Enable Warning IDE0044 ' Legg til modifikatoren for kun lesing
#Disable Warning IDE0044 ' Legg til modifikatoren for kun lesing
#Enable Warning IDE0044 ' Legg til modifikatoren for kun lesing

    ''' <summary>
    ''' Every setup whose name equals the selected item is applied, because the loop does not stop
    ''' at the first match; with duplicate names the last matching entry decides what the form
    ''' shows.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

        Dim Setup As System.Collections.Specialized.StringEnumerator
        Setup = PCKBO.Settings.Default.StatisticsSetup.GetEnumerator

        While Setup.MoveNext

            Dim Args As String() = Setup.Current.Split(CChar(","))
            If Args(0) = ListBox1.SelectedItem Then

                ' Fields 1 to 6 are read without a length check, so an entry with fewer than seven
                ' fields throws IndexOutOfRangeException here and goes to the Catch; fields 7 and
                ' up are optional and each is guarded by Args.Length.
                Try
                    Dim CheckedGroups As String() = Args(1).Split(CChar(";"))
                    Dim CheckedValues As String() = Args(2).Split(CChar(";"))
                    Dim GroupOrder As String() = Args(3).Split(CChar(";"))
                    Dim Index As Integer

                    ' The Checked property is passed ByRef, so VB writes the parsed result back;
                    ' unparseable text sets it to False, which then selects RadioButton2.
                    Boolean.TryParse(Args(4), RadioButton1.Checked)
                    RadioButton2.Checked = Not RadioButton1.Checked

                    Boolean.TryParse(Args(5), CheckBox1.Checked)

                    ' All checks are removed first so that only the definition decides which
                    ' groups and values end up checked.
                    For Each Index In CheckedListBox1.CheckedIndices
                        CheckedListBox1.SetItemCheckState(Index, CheckState.Unchecked)
                        CheckedListBox1.SetItemCheckState(Index, CheckState.Unchecked)
                    Next

                    For Each Index In CheckedListBox2.CheckedIndices
                        CheckedListBox2.SetItemCheckState(Index, CheckState.Unchecked)
                        CheckedListBox2.SetItemCheckState(Index, CheckState.Unchecked)
                    Next

                    ' Moves each stored group to position i by searching only later items.
                    ' Example: items with Obj 3,1,2 and order "1;2;3" become 1,3,2 at i=0 and
                    ' 1,2,3 at i=1. An order longer than the list makes Items(i) throw and lands
                    ' in the Catch.
                    For i As Integer = 0 To GroupOrder.Length - 1

                        ' A non-numeric entry is a group saved under its old name and is mapped to
                        ' its numeric id.
                        If Not Int32.TryParse(GroupOrder(i), Index) Then Index = FindOldGroupName(GroupOrder(i))

                        If CType(CheckedListBox1.Items(i), ObjectName(Of StatisticsGroupItems)).Obj <> Index Then

                            For X As Integer = i + 1 To CheckedListBox1.Items.Count - 1

                                If CType(CheckedListBox1.Items(X), ObjectName(Of StatisticsGroupItems)).Obj = CType(Index, Integer) Then
                                    Dim Temp As Object = CheckedListBox1.Items(X)
                                    CheckedListBox1.Items.RemoveAt(X)
                                    CheckedListBox1.Items.Insert(i, Temp)
                                    Exit For
                                End If

                            Next

                        End If

                    Next

                    ' Checks the first item whose Obj equals each stored group id; ids with no
                    ' matching item are skipped.
                    For Each value As String In CheckedGroups

                        If Not Int32.TryParse(value, Index) Then Index = FindOldGroupName(value)

                        For Y As Integer = 0 To CheckedListBox1.Items.Count - 1

                            If CType(CheckedListBox1.Items(Y), ObjectName(Of StatisticsGroupItems)).Obj = CType(Index, Integer) Then

                                CheckedListBox1.SetItemChecked(Y, True)
                                Exit For

                            End If

                        Next

                    Next

                    For Each value As String In CheckedValues

                        ' An unknown old name gives -1, which is then compared like any other id.
                        If Not Int32.TryParse(value, Index) Then Index = FindOldValueName(value)

                        For Y As Integer = 0 To CheckedListBox2.Items.Count - 1

                            If CType(CheckedListBox2.Items(Y), ObjectName(Of StatisticsValueItems)).Obj = CType(Index, Integer) Then
                                CheckedListBox2.SetItemChecked(Y, True)
                                Exit For
                            End If

                        Next

                    Next

                    ' Filters are emptied before loading so that values from a previously selected
                    ' definition do not remain.
                    For Each where As Object In mStatisticsFilters

                        where.From.Clear()
                        where.List.Clear()

                    Next

                    ' Resets the filter button to the normal colour; it only turns red again below
                    ' when a loaded filter produces a WHERE string.
                    Button13.ForeColor = Button12.ForeColor

                    If Args.Length > 7 AndAlso Args(7) <> String.Empty Then

                        For Each value As String In Split(Args(7), ";")

                            ' Each filter entry is "name|fromId|listId|listId...": Temp(1) sets
                            ' the From id and every later part adds one List entry.
                            Dim Temp() As String = Split(value, "|")

                            For Each where As Object In mStatisticsFilters
                                If where.name = Temp(0) Then
                                    where.from.id = Temp(1)

                                    For Y As Integer = 2 To Temp.Length - 1

                                        where.list.addnew.ID = Temp(Y)

                                    Next
                                End If
                            Next
                        Next
                        For i As Integer = 0 To mStatisticsFilters.Count - 1
                            If mStatisticsFilters(i).SqlWhereString <> String.Empty Then Button13.ForeColor = Color.Red
                        Next
                    End If

                    If Args.Length > 8 Then
                        ' The text is converted numerically to CheckState, so "0", "1" and "2"
                        ' give Unchecked, Checked and Indeterminate. When fields 8 to 10 are
                        ' absent those controls keep their current values, unlike CheckBox4 below.
                        CheckBox3.CheckState = CType(Args(8), CheckState)
                    End If

                    If Args.Length > 9 Then
                        ComboBox1.SelectedIndex = CInt(Args(9))
                    End If
                    If Args.Length > 10 Then
                        ' A value outside the control's Minimum and Maximum raises
                        ' ArgumentOutOfRangeException and is handled by the Catch.
                        NumericUpDown1.Value = CDec(Args(10))
                    End If
                    If Args.Length > 11 Then

                        Dim GroupLimit() As String = Args(11).Split(CChar(";"))

                        For Each value As String In GroupLimit

                            If Not Int32.TryParse(value, Index) Then Index = FindOldGroupName(value)

                            For Y As Integer = 0 To CheckedListBox1.Items.Count - 1

                                If CType(CheckedListBox1.Items(Y), ObjectName(Of StatisticsGroupItems)).Obj = CType(Index, Integer) Then

                                    ' Indeterminate overrides the Checked state set from field 1,
                                    ' so a group in this list shows as limited rather than plainly
                                    ' checked.
                                    CheckedListBox1.SetItemCheckState(Y, CheckState.Indeterminate)
                                    Exit For

                                End If

                            Next

                        Next

                    End If

                    If Args.Length > 12 Then
                        CheckBox4.CheckState = CType(Args(12), CheckState)
                    Else
                        ' Older definitions without field 12 leave CheckBox4 unchecked instead of
                        ' carrying over its previous state.
                        CheckBox4.CheckState = CheckState.Unchecked
                    End If

                    ' Every row limit is returned to Equal with an empty value before field 13 is
                    ' applied, and Button18 loses its red marking.
                    For Each where As StatisticsNumberFilter In mStatisticsRowLimit
                        where.CompareOperator = CompareOperator.Equal
                        where.Value = String.Empty

                    Next
                    Button18.ForeColor = Button12.ForeColor

                    If Args.Length > 13 AndAlso Args(13) <> String.Empty Then

                        For Each value As String In Split(Args(13), ";")


                            ' Each row limit entry is "name|operator|value", with the operator
                            ' stored as the numeric value of CompareOperator.
                            Dim Temp() As String = Split(value, "|")
                            For Each where As StatisticsNumberFilter In mStatisticsRowLimit
                                If where.Name = Temp(0) Then
                                    where.CompareOperator = CType(Temp(1), CompareOperator)
                                    where.Value = Temp(2)
                                End If

                            Next

                        Next

                        For i As Integer = 0 To mStatisticsRowLimit.Count - 1
                            If mStatisticsRowLimit(i).SqlWhereString <> String.Empty Then
                                Button18.ForeColor = Color.Red
                            End If
                        Next
                    End If


                    ' The string is compared with the integer cases after conversion to a number;
                    ' values 1 to 6 run one of Button4 to Button9 and then Button1_Click, each
                    ' call passing Nothing for sender and arguments.
                    Select Case Args(6)
                        Case 1
                            Call Button4_Click(Nothing, Nothing)
                            Call Button1_Click(Nothing, Nothing)
                        Case 2
                            Call Button5_Click(Nothing, Nothing)
                            Call Button1_Click(Nothing, Nothing)
                        Case 3
                            Call Button6_Click(Nothing, Nothing)
                            Call Button1_Click(Nothing, Nothing)
                        Case 4
                            Call Button7_Click(Nothing, Nothing)
                            Call Button1_Click(Nothing, Nothing)
                        Case 5
                            Call Button8_Click(Nothing, Nothing)
                            Call Button1_Click(Nothing, Nothing)
                        Case 6
                            Call Button9_Click(Nothing, Nothing)
                            Call Button1_Click(Nothing, Nothing)
                        Case Else
                            ' Any other value leaves the grid without columns.
                            DirectCast(Me.DataGridView1, DataGridView).Columns.Clear()

                    End Select

                Catch ex As Exception

                    ' On any failure the checks and filters are cleared so a half-applied
                    ' definition is not left on the lists; row limits, the options and the button
                    ' colours keep whatever was set before the error.
                    Dim Index As Integer
                    For Each Index In CheckedListBox2.CheckedIndices
                        CheckedListBox2.SetItemCheckState(Index, CheckState.Unchecked)
                        CheckedListBox2.SetItemCheckState(Index, CheckState.Unchecked)
                    Next
                    For Each Index In CheckedListBox1.CheckedIndices
                        CheckedListBox1.SetItemCheckState(Index, CheckState.Unchecked)
                        CheckedListBox1.SetItemCheckState(Index, CheckState.Unchecked)
                    Next
                    For Each where As Object In mStatisticsFilters
                        where.From.Clear()
                        where.List.Clear()
                    Next

                    MessageBox.Show("Noe er galt med denne statistikk definisjonen" & vbCrLf & vbCrLf & "Vennligst slett den og lag den på nytt..." & vbCrLf & "(Trykk på delete knappen på tastaturet etter du har klikket OK)", "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End Try

            End If

        End While

    End Sub

    ''' <summary>
    ''' Maps the old display names that earlier definitions stored for value columns to their
    ''' StatisticsValueItems members, so such definitions can still be matched by id.
    ''' </summary>
    Private Function FindOldValueName(ByVal Name As String) As StatisticsValueItems
        Select Case Name
            Case "Antall"
                Return StatisticsValueItems.Count
            Case "Beløp"
                Return StatisticsValueItems.Amount
            Case "Kost"
                Return StatisticsValueItems.Cost
            Case "Bidrag"
                Return StatisticsValueItems.NetIncome
            Case "DG"
                Return StatisticsValueItems.NetCoverage
            Case "Rabatt"
                Return StatisticsValueItems.DiscountAmount
            Case "Antall ordrelinjer"
                Return StatisticsValueItems.OrderLineCount
            Case "Antall ordre"
                Return StatisticsValueItems.OrderCount
            Case "Mvabeløp"
                Return StatisticsValueItems.VatAmount
            Case "Beløp m/mva"
                Return StatisticsValueItems.AmountWithVat
            Case "Andel beløp"
                Return StatisticsValueItems.ShareAmount
            Case "Andel bidrag"
                Return StatisticsValueItems.ShareIncome
            Case "Antall gjester"
                Return StatisticsValueItems.GuestCount
            Case "Rabatt prosent"
                Return StatisticsValueItems.DiscountPercentage
            Case Else
                ' Names not in the table give -1, which the caller then treats as an ordinary id
                ' to look up.
                Return -1
        End Select

    End Function

End Class
