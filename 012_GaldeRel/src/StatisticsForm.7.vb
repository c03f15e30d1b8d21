' Saves and deletes named statistics setups. Each setup is one comma-separated string in the user
' settings collection StatisticsSetup, and its first field is the setup name. Saving asks for a
' name, then overwrites or removes a matching entry, or adds a new one, from the current state of
' the form's lists, filters and controls. Deleting removes the entry whose name equals the
' ListBox1 selection. Each path that changes the collection calls Settings.Default.Save and then
' GetSetup.
Imports C1.Win.C1Chart
Imports PCKBO


Partial Public Class StatisticsForm
    Inherits System.Windows.Forms.Form

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim SetupName As String = Interaction.InputBox("Navn på oppsett", "Oppsettsnavn")
        ' InputBox returns an empty string when the user cancels, so cancel and a blank name both
        ' leave without saving.
        If SetupName = String.Empty Then Exit Sub
        ' Commas separate the record's fields, so a comma in the name would break the first field;
        ' "A,B" is stored as "A.B".
        SetupName = SetupName.Replace(",", ".")

        ' The collection is Nothing until the first setup is stored, so it is created here before
        ' it is read.
        If Settings.Default.StatisticsSetup Is Nothing Then
            Settings.Default.StatisticsSetup = New Collections.Specialized.StringCollection
        End If

        ' The loop bound is fixed when the loop starts, so every path that changes the collection
        ' ends with Exit Sub instead of continuing with shifted indices.
        For i As Integer = 0 To Settings.Default.StatisticsSetup.Count - 1
            ' The name field is compared case-sensitively against the new name, and only the first
            ' match is handled.
            If SetupName = Split(Settings.Default.StatisticsSetup.Item(i), ",")(0) Then

                ' Declining the overwrite leaves the settings unchanged.
                If MessageBox.Show("Det finnes allerede et oppsett med dette navnet.. Overskrive det?", "Overskrive?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> DialogResult.Yes Then
                    Exit Sub
                End If

                Dim LeftListItems As New List(Of String)
                Dim CheckedGroup As New List(Of String)
                Dim CheckedValue As New List(Of String)


                ' All items in the left list are stored in their current order, checked or not.
                For ig As Integer = 0 To CheckedListBox1.Items.Count - 1
                    LeftListItems.Add(CType(CheckedListBox1.Items(ig), ObjectName(Of StatisticsGroupItems)).Obj)
                Next
                For Each item As ObjectName(Of StatisticsGroupItems) In CheckedListBox1.CheckedItems
                    CheckedGroup.Add(item.Obj)
                Next
                For Each item As ObjectName(Of StatisticsValueItems) In CheckedListBox2.CheckedItems
                    CheckedValue.Add(item.Obj)
                Next
                ' Overwriting while nothing is checked in either list removes the existing setup
                ' instead of storing an empty one.
                If CheckedGroup.Count = 0 AndAlso CheckedValue.Count = 0 Then
                    'Remove
                    Settings.Default.StatisticsSetup.RemoveAt(i)
                Else
                    Dim StatisticsFilterstList As New ArrayList
                    For Each tStatisticsFilter In mStatisticsFilters
                        ' A filter is saved only if it has a From object with an ID above zero or
                        ' a specified list. It is stored as Name|FromID|ID|ID..., so a filter F
                        ' with From ID 5 and list IDs 12 and 14 becomes "F|5|12|14".
                        If tStatisticsFilter.From.ID > 0 OrElse tStatisticsFilter.ListSpecified Then
                            Dim StatisticsFiltersAll As String = tStatisticsFilter.Name & "|" & tStatisticsFilter.From.ID
                            For Each Item As Object In tStatisticsFilter.List
                                StatisticsFiltersAll &= "|" & CType(Item, PELLANOR.IObjectBase).ID
                            Next
                            StatisticsFilterstList.Add(StatisticsFiltersAll)

                        End If


                    Next

                    Dim StatisticsFiltersRowLimitList As New List(Of String)

                    For Each Item In mStatisticsRowLimit
                        ' Only row limits that produce a non-empty SQL where string are kept, each
                        ' as Name|Operator|Value.
                        If Item.SqlWhereString <> String.Empty Then
                            StatisticsFiltersRowLimitList.Add(Item.Name & "|" & Item.CompareOperator & "|" & Item.Value)
                        End If
                    Next

                    Dim Ind As New List(Of String)
                    ' CheckedIndices contains both checked and indeterminate items. This separate
                    ' list stores only the indeterminate groups, so their state can be told apart
                    ' from plain checked groups.
                    For Each tIndex As Integer In CheckedListBox1.CheckedIndices
                        If CheckedListBox1.GetItemCheckState(tIndex) = CheckState.Indeterminate Then
                            Ind.Add(CType(CheckedListBox1.Items(tIndex), ObjectName(Of StatisticsGroupItems)).Obj)
                        End If
                    Next

                    ' There are 14 fields in a fixed order, and list fields are joined with ";".
                    ' The same order is used when a new setup is added below, so both paths must
                    ' change together.
                    Settings.Default.StatisticsSetup(i) = SetupName & "," & Join(CheckedGroup.ToArray, ";") & "," & Join(CheckedValue.ToArray, ";") & "," &
                                                          Join(LeftListItems.ToArray, ";") & "," & RadioButton1.Checked & "," & CheckBox1.Checked & "," & mDateButtonClicked & "," &
                                                          Join(StatisticsFilterstList.ToArray, ";") & "," & CheckBox3.CheckState & "," & ComboBox1.SelectedIndex & "," & NumericUpDown1.Value & "," &
                                                          Join(Ind.ToArray, ";") & "," & CheckBox4.CheckState & "," & Join(StatisticsFiltersRowLimitList.ToArray, ";")
                End If
                ' Both the overwrite and the removal are saved here. Exit Sub then skips the add
                ' path, which stops a second entry with the same name.
                Settings.Default.Save()
                GetSetup()
                Exit Sub
            End If
        Next

        ' This point is reached only when no stored setup has this name.
        Dim LeftListItems1 As New List(Of String)
        Dim CheckedGroup1 As New List(Of String)
        Dim CheckedValue1 As New List(Of String)

        For ig As Integer = 0 To CheckedListBox1.Items.Count - 1
            LeftListItems1.Add(CType(CheckedListBox1.Items(ig), ObjectName(Of StatisticsGroupItems)).Obj)
        Next

        For Each item As ObjectName(Of StatisticsGroupItems) In CheckedListBox1.CheckedItems
            CheckedGroup1.Add(item.Obj)
        Next


        For Each item As ObjectName(Of StatisticsValueItems) In CheckedListBox2.CheckedItems
            CheckedValue1.Add(item.Obj)
        Next

        ' A new setup is added only when at least one group or value is checked. Otherwise nothing
        ' is added, but Save and GetSetup still run.
        If CheckedGroup1.Count > 0 OrElse CheckedValue1.Count > 0 Then
            Dim StatisticsFilterstList1 As New ArrayList
            For Each tStatisticsFilter In mStatisticsFilters
                If tStatisticsFilter.From.ID > 0 OrElse tStatisticsFilter.ListSpecified Then
                    Dim StatisticsFiltersAll As String = tStatisticsFilter.Name & "|" & tStatisticsFilter.From.ID
                    For Each Item As Object In tStatisticsFilter.List
                        StatisticsFiltersAll &= "|" & CType(Item, PELLANOR.IObjectBase).ID
                    Next

                    StatisticsFilterstList1.Add(StatisticsFiltersAll)
                End If


            Next

            Dim StatisticsFiltersRowLimitList As New List(Of String)

            For Each Item In mStatisticsRowLimit
                If Item.SqlWhereString <> String.Empty Then
                    StatisticsFiltersRowLimitList.Add(Item.Name & "|" & Item.CompareOperator & "|" & Item.Value)
                End If
            Next

            Dim Ind1 As New List(Of String)
            For Each tIndex As Integer In CheckedListBox1.CheckedIndices
                If CheckedListBox1.GetItemCheckState(tIndex) = CheckState.Indeterminate Then
                    Ind1.Add(CType(CheckedListBox1.Items(tIndex), ObjectName(Of StatisticsGroupItems)).Obj)
                End If
            Next

            Settings.Default.StatisticsSetup.Add(SetupName & "," & Join(CheckedGroup1.ToArray, ";") & "," & Join(CheckedValue1.ToArray, ";") & "," &
                                                 Join(LeftListItems1.ToArray, ";") & "," & RadioButton1.Checked & "," & CheckBox1.Checked & "," & mDateButtonClicked & "," &
                                                 Join(StatisticsFilterstList1.ToArray, ";") & "," & CheckBox3.CheckState & "," & ComboBox1.SelectedIndex & "," & NumericUpDown1.Value & "," & Join(Ind1.ToArray, ";") & "," & CheckBox4.CheckState & "," & Join(StatisticsFiltersRowLimitList.ToArray, ";"))
        End If


        Settings.Default.Save()
        GetSetup()
    End Sub

    Private Sub ListBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyDown
        ' The confirmation is shown for any Delete key press, even before it is known whether any
        ' setups are stored.
        If e.KeyCode = Keys.Delete AndAlso MessageBox.Show("Er du sikker på at du vil slette " & ListBox1.SelectedItem, "Bekreft sletting", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            If Settings.Default.StatisticsSetup Is Nothing Then Exit Sub
            For i As Integer = 0 To Settings.Default.StatisticsSetup.Count - 1
                If ListBox1.SelectedItem = Split(Settings.Default.StatisticsSetup.Item(i), ",")(0) Then
                    ' RemoveAt shifts the later entries down, so the immediate Exit Sub keeps the
                    ' loop from reading past the shrunken collection.
                    Settings.Default.StatisticsSetup.RemoveAt(i)
                    Settings.Default.Save()
                    GetSetup()
                    Exit Sub
                End If
            Next
        End If
    End Sub
End Class
