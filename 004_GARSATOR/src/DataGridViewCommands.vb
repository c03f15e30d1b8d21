' Adds a right-click menu to DataGridViewRemap grids for choosing columns, filtering, bulk-editing
' selected rows, comparing columns, summing cells, copying, printing, e-mailing a PDF and
' exporting delimited text. The Opening handler runs first each time. It takes the grid from
' SourceControl, the bound list from the grid's CurrencyManager, and the column and row under the
' mouse. It then shows, hides, enables and relabels items to fit that context. The click handlers
' read those captured fields, so they only make sense after Opening has run for the same grid.
' Filtering and editing call SetFilter, RemoveFilter, RaiseListChangedEvents and ResetBindings
' late-bound on the list, and find properties through ITypedList.
Imports System.ComponentModel

''' <summary>
''' One instance can serve several grids: SplitSubLevel gives the new sub-grid the same
''' ContextMenuStrip, and Opening replaces the grid, list and hit indexes each time the menu is
''' shown.
''' </summary>
Public Class DataGridViewCommands
    Inherits ContextMenuStrip

    ''' <summary>
    ''' These three menu items get their drop-down contents in the constructor: the bulk-edit
    ''' controls, the comparison controls and the export options.
    ''' </summary>
    Private mChangeArticles As ToolStripMenuItem = New ToolStripMenuItem("Endre valgte rader")
    Private mCompareColumns As ToolStripMenuItem = New ToolStripMenuItem("Sammenligne kolonne")
    Private mWriteToDisk As ToolStripMenuItem = New ToolStripMenuItem("Skriv til fil")
    ''' <summary>
    ''' Holds one NameValuePair per column that is not read-only, with the DataGridViewColumn as its
    ''' Value. WithEvents lets a new choice reconfigure the value controls in
    ''' mComboBox_SelectedIndexChanged.
    ''' </summary>
    Private WithEvents mComboBox As ToolStripComboBox = New ToolStripComboBox
    ''' <summary>
    ''' mCompare lists every column as a NameValuePair with the column as Value. mSeparator index 0
    ''' means tab and 1 means semicolon. mWriteHeadings index 1 adds a header line to the export.
    ''' </summary>
    Private mCompare As ToolStripComboBox = New ToolStripComboBox
    Private mSeparator As ToolStripComboBox = New ToolStripComboBox
    Private mWriteHeadings As ToolStripComboBox = New ToolStripComboBox
    ''' <summary>
    ''' ChangeColumn uses mValue for a typed value. It uses mComboValue for fixed choices, for
    ''' another column's index, or for the special codes -1 (blank), -2 (title case of each word)
    ''' and -3 (capital first letter).
    ''' </summary>
    Private mValue As ToolStripTextBox = New ToolStripTextBox
    Private mComboValue As ToolStripComboBox = New ToolStripComboBox
    ''' <summary>
    ''' The filter text is applied when Enter is pressed in mContainsText_KeyDown.
    ''' </summary>
    Private WithEvents mContainsText As ToolStripTextBox = New ToolStripTextBox
    ''' <summary>
    ''' mFactor may start with +, -, / or *; a plain number means multiply. mCompareFactor is the
    ''' percentage used by the first comparison type.
    ''' </summary>
    Private mFactor As ToolStripTextBox = New ToolStripTextBox
    Private mCompareFactor As ToolStripTextBox = New ToolStripTextBox
    ''' <summary>
    ''' The four entries added in the constructor map by index to the Case branches in
    ''' CompareColumns.
    ''' </summary>
    Private WithEvents mCompareType As ToolStripComboBox = New ToolStripComboBox
    Private mFactorLabel As ToolStripLabel = New ToolStripLabel("Med faktor (+-*/)")
    ''' <summary>
    ''' All three are set in Opening. mDataSource is declared Object, so calls such as SetFilter on
    ''' it are resolved at run time. mDataSourceType decides whether the SmartList-only items are
    ''' shown.
    ''' </summary>
    Private mDataGridView As DataGridViewRemap
    Private mDataSource As Object
    Private mDataSourceType As Type
    ''' <summary>
    ''' Copied onto the PrintDataGridView in Print and Email.
    ''' </summary>
    Private mDocumentName As String
    Private mFirmName As String
    ''' <summary>
    ''' Its checked state is passed as PrintSubLevels when printing or mailing.
    ''' </summary>
    Private mPrintSubLevels As ToolStripMenuItem = New ToolStripMenuItem("Skriv undernivå")
    Private WithEvents mAutoFilter As ToolStripMenuItem = New ToolStripMenuItem("Vis autofilter")
    Private WithEvents mSplitSubLevel As ToolStripMenuItem = New ToolStripMenuItem("Vis undernivå som tabell")


    ''' <summary>
    ''' Taken from a hit test at the mouse position in Opening; either value is -1 when the click
    ''' was outside a column or row, for example on a column header the row index is -1.
    ''' </summary>
    Private mRightClickColumnIndex As Integer
    Private mRightClickRowIndex As Integer
    ''' <summary>
    ''' The column stop already registered for the right-clicked column's DataPropertyName, or
    ''' Nothing; the "StopInColumn" handler toggles based on it.
    ''' </summary>
    Private mColumnStop As DataGridViewRemap.DataGridViewRemapColumnStop


    Private mDoNotClose As Boolean
    ''' <summary>
    ''' Drops the references to the last grid and list before the base disposal runs.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        mDataGridView = Nothing
        mDataSource = Nothing
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Print and Email copy this onto the PrintDocument and then replace it with the grid parent's
    ''' Text.
    ''' </summary>
    Public Property DocumentName As String
        Get
            Return mDocumentName
        End Get
        Set(value As String)
            mDocumentName = value
        End Set
    End Property
    Public Property Firmname As String
        Get
            Return mFirmName
        End Get
        Set(value As String)
            mFirmName = value
        End Set
    End Property

    ''' <summary>
    ''' Opening sets only the Checked state of mAutoFilter, never Enabled, so the item stays
    ''' disabled once this is called.
    ''' </summary>
    Public Sub DisableAutofilter()
        mAutoFilter.Enabled = False
    End Sub
    ''' <summary>
    ''' The order of Items.Add here fixes the indexes Opening uses. Indexes 0 to 13 run from "Velg
    ''' kolonner" to the separator after mCompareColumns, and index 20 is mPrintSubLevels.
    ''' </summary>
    Sub New()

        Items.Add("Velg kolonner", Nothing, AddressOf SelectColumns)
        Items.Add(New ToolStripSeparator)
        Items.Add("Legg til filter", Nothing, AddressOf SetFilter)
        Items.Add("Fjern filter", Nothing, AddressOf RemoveFilter)
        ' Items given a Name are found by that name in Opening and relabelled with the
        ' right-clicked column's header, so their text here is only shown until the first
        ' SmartList opening.
        Items.Add("Sett filter (", Nothing, AddressOf SetEqualsFilter).Name = "EqualsFilter"
        Items.Add("Vi rader hvor ").Name = "ContainsFilter"
        Items.Add(mContainsText)
        mContainsText.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        Items.Add("Vis duplikater", Nothing, AddressOf ShowDuplicates).Name = "DuplicatesFilter"
        Items.Add(mAutoFilter)
        Items.Add(mSplitSubLevel)
        Items.Add(New ToolStripSeparator)


        'Endre Artikkler
        mComboBox.Text = "Velg felt"
        mCompare.Text = "Velg felt"
        mComboValue.DropDownStyle = ComboBoxStyle.DropDownList
        mComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        mCompare.DropDownStyle = ComboBoxStyle.DropDownList
        mCompareType.DropDownStyle = ComboBoxStyle.DropDownList
        mCompareType.FlatStyle = FlatStyle.Standard
        ' The order of these four entries must match Case 0 to 3 in CompareColumns; mCompareFactor
        ' is enabled only while index 0 is selected.
        mCompareType.Items.Add("Utenfor % angitt")
        mCompareType.Items.Add("Er lik")
        mCompareType.Items.Add("er mindre enn")
        mCompareType.Items.Add("er større enn")
        mCompareType.SelectedIndex = 0
        ' The change submenu holds the target field, then the value as either free text (mValue)
        ' or a choice (mComboValue), then the factor, and finally the button that runs
        ' ChangeColumn; which of these are visible depends on the chosen column.
        mChangeArticles.DropDownItems.AddRange(New ToolStripItem() {New ToolStripLabel("Felt som skal endres"), mComboBox, New ToolStripSeparator, New ToolStripLabel("Til verdi"), mValue, mComboValue, New ToolStripSeparator, mFactorLabel, mFactor, New ToolStripButton("Utfør endring", Nothing, AddressOf ChangeColumn)})

        'Sammenligne kolonner
        mCompareColumns.DropDownItems.AddRange(New ToolStripItem() {New ToolStripLabel("Sammenligne med"), mCompare, New ToolStripSeparator, mCompareType, mCompareFactor, New ToolStripSeparator, New ToolStripButton("Sammenligne", Nothing, AddressOf CompareColumns)})
        mChangeArticles.DropDown.BackColor = Color.FromKnownColor(KnownColor.Control)

        mCompareColumns.DropDown.BackColor = Color.FromKnownColor(KnownColor.Control)
        mCompareFactor.BorderStyle = BorderStyle.FixedSingle
        mFactor.BorderStyle = BorderStyle.FixedSingle
        mValue.BorderStyle = BorderStyle.FixedSingle
        mCompare.FlatStyle = FlatStyle.Standard
        mComboValue.FlatStyle = FlatStyle.Standard
        mComboBox.FlatStyle = FlatStyle.Standard

        Items.Add(mChangeArticles)
        Items.Add(mCompareColumns)
        Items.Add(New ToolStripSeparator)
        Items.Add("Fjern formatering", Nothing, AddressOf RemoveFormating)
        Items.Add("Kopier valgte celler", Nothing, AddressOf CopyToClipboard)
        Items.Add("Vis sum av valgte celler", Nothing, AddressOf SumCells)
        Items.Add(New ToolStripSeparator)
        Items.Add("Skriv ut", Nothing, AddressOf Print)
        Items.Add("Summer valgte kolonne på utskrift", Nothing, AddressOf SumOnPrint).Name = "Sum"
        Items.Add(mPrintSubLevels)
        mPrintSubLevels.CheckOnClick = True
        mSeparator.Text = "Velg separator"
        mSeparator.DropDownStyle = ComboBoxStyle.DropDownList
        mSeparator.FlatStyle = FlatStyle.Standard
        ' The index chosen here is mapped to a tab or semicolon character in WriteToDisk.
        mSeparator.Items.Add("Tab")
        mSeparator.Items.Add("Semikolon")
        mSeparator.SelectedIndex = 0
        mSeparator.AutoSize = False
        mSeparator.Width = 140

        mWriteHeadings.Text = "Velg overskriftsrad"
        mWriteHeadings.DropDownStyle = ComboBoxStyle.DropDownList
        mWriteHeadings.FlatStyle = FlatStyle.Standard
        ' WriteToDisk writes the header line only when index 1 is selected.
        mWriteHeadings.Items.Add("Uten overskriftsrad")
        mWriteHeadings.Items.Add("Med overskriftsrad")
        mWriteHeadings.SelectedIndex = 0
        mWriteHeadings.AutoSize = False
        mWriteHeadings.Width = 140

        mWriteToDisk.DropDownItems.AddRange(New ToolStripItem() {mSeparator, mWriteHeadings, New ToolStripButton("Lag fil", Nothing, AddressOf WriteToDisk)})
        mWriteToDisk.DropDown.BackColor = Color.FromKnownColor(KnownColor.Control)
        Items.Add(mWriteToDisk)
        Items.Add("Skriv til pdf i e-post", Nothing, AddressOf Email)
        Items.Add(New ToolStripSeparator)
        ' The text of this item is replaced in Opening with "Stopp i" or "Ikke stopp i" plus the
        ' column header, depending on whether a stop exists.
        Items.Add("Stopp i kolonne", Nothing, AddressOf StoppIDenneKolonnenToolStripMenuItem_Click).Name = "StopInColumn"
        BackColor = Color.FromKnownColor(KnownColor.Control)

    End Sub

    ''' <summary>
    ''' Uses mColumnStop from the last Opening. It adds a new stop keyed by the column's
    ''' DataPropertyName when none was found; otherwise it removes the existing one. The item is
    ''' disabled when no column was hit, so mRightClickColumnIndex is a valid column here.
    ''' </summary>
    Private Sub StoppIDenneKolonnenToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If mColumnStop Is Nothing Then
            mDataGridView.ColumnStops.Add(New DataGridViewRemap.DataGridViewRemapColumnStop(mDataGridView.Columns(mRightClickColumnIndex).DataPropertyName))
        Else
            mDataGridView.ColumnStops.Remove(mColumnStop)
        End If

    End Sub
    ''' <summary>
    ''' Writes the selected rows, or every grid row when none are selected, to the chosen file. It
    ''' writes one line per row and joins cells with the separator, without quoting. The file is
    ''' overwritten (append False) using Encoding.Default. For example, a row with "Skrue" and 5 and
    ''' the tab separator gives "Skrue", a tab, then "5".
    ''' </summary>
    Private Sub WriteToDisk(sender As Object, e As System.EventArgs)

        Using mySaveFileDialog As New SaveFileDialog

            If mySaveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' mSeparator is a DropDownList that starts at index 0 and has two entries, so one
                ' of the two cases applies.
                Dim mySeparator As Char
                Select Case mSeparator.SelectedIndex
                    Case 0
                        mySeparator = vbTab
                    Case 1
                        mySeparator = ";"
                End Select
                Dim myStatus As New Status("Skriver til fil...")
                Dim mySW As New IO.StreamWriter(mySaveFileDialog.FileName, False, System.Text.Encoding.Default)
                Dim myCounter As Integer
                ' Header texts follow the order of the first row's cells, and the header is
                ' written only when the grid has at least one row.
                If mWriteHeadings.SelectedIndex = 1 Then
                    If mDataGridView.Rows.Count > 0 Then
                        For myCounter = 0 To mDataGridView.Rows(0).Cells.Count - 1
                            mySW.Write(mDataGridView.Columns.Item(mDataGridView.Rows(0).Cells(myCounter).ColumnIndex).HeaderText)
                            If myCounter < mDataGridView.Rows(0).Cells.Count - 1 Then
                                mySW.Write(mySeparator)
                            End If
                        Next
                        mySW.WriteLine()
                    End If
                End If

                If mDataGridView.SelectedRows.Count > 0 Then
                    For i As Integer = 0 To mDataGridView.SelectedRows.Count - 1
                        For j As Integer = 0 To mDataGridView.SelectedRows(i).Cells.Count - 1
                            ' Image cells are converted to a byte array by their TypeConverter and
                            ' written as Base64. A cell whose value is Nothing adds an empty
                            ' field, but its separator is still written.
                            If mDataGridView.SelectedRows(i).Cells(j).ValueType Is GetType(Image) Then
                                If Not CType(mDataGridView.SelectedRows(i).Cells(j).Value, Bitmap) Is Nothing Then
                                    mySW.Write(Convert.ToBase64String(System.ComponentModel.TypeDescriptor.GetConverter(mDataGridView.SelectedRows(i).Cells(j).Value).ConvertTo(mDataGridView.SelectedRows(i).Cells(j).Value, GetType(Byte()))))
                                End If
                            Else
                                ' StreamWriter.Write(Object) writes the value's text form, and
                                ' nothing for Nothing.
                                mySW.Write(mDataGridView.SelectedRows(i).Cells(j).Value)
                            End If
                            If j < mDataGridView.SelectedRows(i).Cells.Count - 1 Then
                                mySW.Write(mySeparator)
                            End If
                        Next
                        mySW.WriteLine()
                        myStatus.DisplayText(i & " linjer skrevet")
                    Next
                Else
                    ' This branch runs when no full rows are selected; selected single cells do
                    ' not limit the export.
                    For i As Integer = 0 To mDataGridView.Rows.Count - 1
                        For j As Integer = 0 To mDataGridView.Rows(i).Cells.Count - 1
                            If mDataGridView.Rows(i).Cells(j).ValueType Is GetType(Image) Then
                                If Not CType(mDataGridView.Rows(i).Cells(j).Value, Bitmap) Is Nothing Then
                                    mySW.Write(Convert.ToBase64String(System.ComponentModel.TypeDescriptor.GetConverter(mDataGridView.Rows(i).Cells(j).Value).ConvertTo(mDataGridView.Rows(i).Cells(j).Value, GetType(Byte()))))
                                End If
                            Else
                                mySW.Write(mDataGridView.Rows(i).Cells(j).Value)
                            End If
                            If j < mDataGridView.Rows(i).Cells.Count - 1 Then
                                mySW.Write(mySeparator)
                            End If

                        Next
                        mySW.WriteLine()
                        myStatus.DisplayText(i & " linjer skrevet")
                    Next
                End If

                mySW.Close()
                myStatus.unload()
            End If
        End Using
    End Sub
    ''' <summary>
    ''' The PrintDialog is bound to the PrintDocument before it is shown, so the chosen printer
    ''' settings apply to that document. After OK, the names, sub-level flag and grid are handed
    ''' over, and a Note is built from the bound list's current filters when the list implements
    ''' iFiltered.
    ''' </summary>
    Private Sub Print(sender As Object, e As System.EventArgs)
        Dim myPrintDataGridView As New PrintDataGridView
        Using myPrintDialog As New PrintDialog
            myPrintDialog.UseEXDialog = True
            myPrintDialog.Document = myPrintDataGridView.PrintDocument
            If myPrintDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                myPrintDataGridView.PrintDocument.DocumentName = mDocumentName
                myPrintDataGridView.FirmName = mFirmName
                myPrintDataGridView.PrintSubLevels = mPrintSubLevels.Checked
                myPrintDataGridView.DataGridView = mDataGridView
                ' Replaces the DocumentName set two lines above with the text of the grid's parent
                ' control; this needs the grid to have a parent.
                myPrintDataGridView.PrintDocument.DocumentName = mDataGridView.Parent.Text
                Dim iFilt As PELLANOR.iFiltered
                iFilt = TryCast(ListBindingHelper.GetList(mDataGridView.DataSource, mDataGridView.DataMember), PELLANOR.iFiltered)
                If Not iFilt Is Nothing Then
                    If iFilt.CurrentFilters.Count > 0 Then
                        ' The first filter's text starts the note, and each later one is joined
                        ' with " og " for And and " eller " otherwise. For example, filters A, B
                        ' (And) and C (Or) give "A og B eller C"; the first filter's own Operation
                        ' is not used.
                        myPrintDataGridView.Note = iFilt.CurrentFilters(0).ToString
                        For i As Integer = 1 To iFilt.CurrentFilters.Count - 1
                            If iFilt.CurrentFilters(i).Operation = PELLANOR.FilterOperation.And Then
                                myPrintDataGridView.Note &= " og " & iFilt.CurrentFilters(i).ToString
                            Else
                                myPrintDataGridView.Note &= " eller " & iFilt.CurrentFilters(i).ToString
                            End If
                        Next
                    End If
                End If
                ' Print failures are shown in a message box and end the method.
                Try
                    myPrintDataGridView.Print()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Kunne ikke skrive ut", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

            End If
        End Using

    End Sub
    ''' <summary>
    ''' Follows the same steps as Print, except that a PageSetupDialog is bound to the PrintDocument
    ''' and the result is sent with Mail("") instead of printed.
    ''' </summary>
    Private Sub Email(sender As Object, e As System.EventArgs)
        Dim myPrintDataGridView As New PrintDataGridView
        Using pageSetupDialog As New PageSetupDialog
            pageSetupDialog.Document = myPrintDataGridView.PrintDocument
            If pageSetupDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                myPrintDataGridView.PrintDocument.DocumentName = mDocumentName
                myPrintDataGridView.FirmName = mFirmName
                myPrintDataGridView.PrintSubLevels = mPrintSubLevels.Checked
                myPrintDataGridView.DataGridView = mDataGridView
                myPrintDataGridView.PrintDocument.DocumentName = mDataGridView.Parent.Text
                Dim iFilt As PELLANOR.iFiltered
                iFilt = TryCast(ListBindingHelper.GetList(mDataGridView.DataSource, mDataGridView.DataMember), PELLANOR.iFiltered)
                If Not iFilt Is Nothing Then
                    If iFilt.CurrentFilters.Count > 0 Then
                        myPrintDataGridView.Note = iFilt.CurrentFilters(0).ToString
                        For i As Integer = 1 To iFilt.CurrentFilters.Count - 1
                            If iFilt.CurrentFilters(i).Operation = PELLANOR.FilterOperation.And Then
                                myPrintDataGridView.Note &= " og " & iFilt.CurrentFilters(i).ToString
                            Else
                                myPrintDataGridView.Note &= " eller " & iFilt.CurrentFilters(i).ToString
                            End If
                        Next
                    End If
                End If
                Try
                    myPrintDataGridView.Mail("")
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Kunne ikke skrive til e-post", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

            End If
        End Using
    End Sub
    ''' <summary>
    ''' Filters the right-clicked column against another column by passing a specially formed value
    ''' string to a single And filter. A comparison column must be chosen and the list must exist.
    ''' The filtered property is found by the right-clicked column's DataPropertyName, ignoring
    ''' case.
    ''' </summary>
    Private Sub CompareColumns(sender As Object, e As System.EventArgs)

        If mCompare.SelectedItem Is Nothing Then
            MessageBox.Show("Du må velge en kolonne", "Kan ikke sammenligne", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If mDataSource Is Nothing Then
            MessageBox.Show("Tabellen inneholder ingen data", "Kan ikke sammenligne", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Select Case mCompareType.SelectedIndex
            Case 0 'Utenfor %
                Try
                    If Not mCompareFactor.Text = String.Empty Then
                        ' The comparison goes to the filter as a string: "¤", the other column's
                        ' property name, then "#" and the percentage. For example, column "Pris"
                        ' with 10 gives "¤Pris#10". PELLANOR.FilterExpression interprets the string.
                        mDataSource.SetFilter(New PELLANOR.FilterExpression() {New PELLANOR.FilterExpression(PELLANOR.FilterOperation.And, CType(mDataSource, ComponentModel.ITypedList).GetItemProperties(Nothing).Find(mDataGridView.Columns(mRightClickColumnIndex).DataPropertyName, True), "¤" & mCompare.SelectedItem.Value.DataPropertyName & "#" & mCompareFactor.Text)})
                    Else
                        ' With an empty percentage the string is just "¤" plus the property name,
                        ' for example "¤Pris", with no "#" part.
                        mDataSource.SetFilter(New PELLANOR.FilterExpression() {New PELLANOR.FilterExpression(PELLANOR.FilterOperation.And, CType(mDataSource, ComponentModel.ITypedList).GetItemProperties(Nothing).Find(mDataGridView.Columns(mRightClickColumnIndex).DataPropertyName, True), "¤" & mCompare.SelectedItem.value.DataPropertyName)})
                    End If

                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Kunne ikke sette filter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            Case 1 'lik
                ' The equality, less-than and greater-than cases add "#=", "#<" or "#>". For
                ' example, comparing with column "Pris" as "er mindre enn" gives "¤Pris#<".
                mDataSource.SetFilter(New PELLANOR.FilterExpression() {New PELLANOR.FilterExpression(PELLANOR.FilterOperation.And, CType(mDataSource, ComponentModel.ITypedList).GetItemProperties(Nothing).Find(mDataGridView.Columns(mRightClickColumnIndex).DataPropertyName, True), "¤" & mCompare.SelectedItem.value.DataPropertyName & "#=")})

            Case 2 'mindre
                mDataSource.SetFilter(New PELLANOR.FilterExpression() {New PELLANOR.FilterExpression(PELLANOR.FilterOperation.And, CType(mDataSource, ComponentModel.ITypedList).GetItemProperties(Nothing).Find(mDataGridView.Columns(mRightClickColumnIndex).DataPropertyName, True), "¤" & mCompare.SelectedItem.value.DataPropertyName & "#<")})

            Case 3 'større
                mDataSource.SetFilter(New PELLANOR.FilterExpression() {New PELLANOR.FilterExpression(PELLANOR.FilterOperation.And, CType(mDataSource, ComponentModel.ITypedList).GetItemProperties(Nothing).Find(mDataGridView.Columns(mRightClickColumnIndex).DataPropertyName, True), "¤" & mCompare.SelectedItem.value.DataPropertyName & "#>")})

        End Select


    End Sub

    ''' <summary>
    ''' Checks that a field, some rows and a value or factor are present, then finds the target
    ''' property on the list. It works out one new value, or a per-row rule, and writes it to each
    ''' selected row with list-change events switched off. An optional arithmetic factor is applied
    ''' in a second pass. Events are then switched back on and ResetBindings refreshes the grid
    ''' once.
    ''' </summary>
    Private Sub ChangeColumn(sender As Object, e As EventArgs)


        If mComboBox.SelectedItem Is Nothing Then
            MsgBox("Du må velge et felt du ønsker å endre")
            Exit Sub
        End If

        If mDataGridView.SelectedRows.Count = 0 Then
            MsgBox("Du må velge noen rader som du ønsker å endre")
            Exit Sub
        End If

        If mComboValue.SelectedItem Is Nothing AndAlso mValue.Text = String.Empty AndAlso mFactor.Text = String.Empty Then
            MsgBox("Du må velge et felt, angi en verdi eller en faktor")
            Exit Sub
        End If

        ' The chosen item's Value is the DataGridViewColumn, and its DataPropertyName selects the
        ' property descriptor, ignoring case.
        Dim myDescriptor As PropertyDescriptor = CType(mDataSource, ComponentModel.ITypedList).GetItemProperties(Nothing).Find(mComboBox.SelectedItem.Value.DataPropertyName, True)
        If myDescriptor.IsReadOnly = True Then
            MsgBox("Kan ikke skrive til denne kolonnen")
            Exit Sub
        End If
        Dim myNewValue As Object = Nothing
        Dim setNull As Boolean = False
        ' The typed text is converted to the property's underlying type for Nullable properties,
        ' otherwise to its type code. For example, "42" for an Integer? property becomes the
        ' Integer 42; text that cannot be converted stops the method with a message.
        If mComboValue.SelectedItem Is Nothing Then 'Velger verdi
            If mValue.Text <> String.Empty Then
                myNewValue = mValue.Text
                Try
                    myNewValue = Convert.ChangeType(myNewValue, If(Nullable.GetUnderlyingType(myDescriptor.PropertyType), Type.GetTypeCode(myDescriptor.PropertyType)))
                Catch ex As Exception
                    MsgBox("Kan ikke konvertere '" & myNewValue & "' til " & myDescriptor.PropertyType.Name)
                    Exit Sub
                End Try
            End If
        Else
            ' An ObjectBase choice from a combo-box column is replaced by its ID. A String choice,
            ' such as "True" from a check-box column, is converted like typed text. The blank code
            ' -1 is turned into an empty value here, while other NameValuePair choices are kept as
            ' the pair and resolved per row below.
            myNewValue = mComboValue.SelectedItem

            If TypeOf myNewValue Is PELLANOR.ObjectBase Then
                myNewValue = CType(myNewValue, PELLANOR.ObjectBase).ID
            ElseIf TypeOf myNewValue Is String Then
                Try
                    myNewValue = Convert.ChangeType(myNewValue, If(Nullable.GetUnderlyingType(myDescriptor.PropertyType), Type.GetTypeCode(myDescriptor.PropertyType)))
                Catch ex As Exception
                    MsgBox("Kan ikke konvertere '" & myNewValue & "' til " & myDescriptor.PropertyType.Name)
                    Exit Sub
                End Try
            ElseIf TypeOf myNewValue Is NameValuePair AndAlso CType(myNewValue, NameValuePair).Value = -1 Then 'Blank
                Try
                    ' For a non-nullable property, the blank value is an empty string converted to
                    ' the property's type code, which only succeeds for types that accept it. For
                    ' a Nullable property the type code is Object, so the result is Nothing, and
                    ' setNull records that Nothing must still be written.
                    If Nullable.GetUnderlyingType(myDescriptor.PropertyType) Is Nothing Then
                        myNewValue = Convert.ChangeType(String.Empty, Type.GetTypeCode(myDescriptor.PropertyType))
                    Else
                        myNewValue = Convert.ChangeType(Nothing, Type.GetTypeCode(myDescriptor.PropertyType))
                        setNull = True
                    End If
                Catch ex As Exception
                    MsgBox("Kan ikke konvertere (blank) til " & myDescriptor.PropertyType.Name)
                    Exit Sub
                End Try

            End If
        End If
        mDataSource.RaiseListChangedEvents = False
        Dim edited As Boolean = False
        ' When there is no value and no blank to write, only the factor step below runs.
        If Not myNewValue Is Nothing OrElse setNull = True Then
            If TypeOf myNewValue Is NameValuePair Then
                Dim myStatus As New Status("Endrer rader...")
                For i As Integer = 0 To mDataGridView.SelectedRows.Count - 1
                    myStatus.DisplayText("Endrer rad " & i + 1 & " av " & mDataGridView.SelectedRows.Count)
                    If Not mDataGridView.SelectedRows(i).IsNewRow Then
                        Try
                            Dim myObject As Object
                            ' Code -2 title-cases the row's current value and -3 capitalises its
                            ' first letter. Any other code is a column index in the same row,
                            ' whose cell value is converted to the property type. For example, the
                            ' pair ("Pris", 3) copies Cells(3).Value into the target field.
                            If CType(myNewValue, NameValuePair).Value = -2 Then
                                myObject = PELLANOR.Tools.ToTitleCase(myDescriptor.GetValue(mDataSource(mDataGridView.SelectedRows(i).Index)))
                            ElseIf CType(myNewValue, NameValuePair).Value = -3 Then
                                myObject = PELLANOR.Tools.ToCapitalFirstLetter(myDescriptor.GetValue(mDataSource(mDataGridView.SelectedRows(i).Index)))
                            Else
                                myObject = Convert.ChangeType(mDataGridView.SelectedRows(i).Cells(CType(myNewValue, NameValuePair).Value).value, If(Nullable.GetUnderlyingType(myDescriptor.PropertyType), Type.GetTypeCode(myDescriptor.PropertyType)))
                            End If
                            ' The grid row's Index is used as the position in the bound list, so
                            ' the rows and list items are taken to share positions; new rows are
                            ' skipped because they have no list item.
                            myDescriptor.SetValue(mDataSource(mDataGridView.SelectedRows(i).Index), myObject)
                        Catch ex As Exception
                            edited = True
                        End Try
                    End If
                Next
                myStatus.unload()
            Else
                Dim myStatus As New Status("Endrer varer...")
                For i As Integer = 0 To mDataGridView.SelectedRows.Count - 1
                    myStatus.DisplayText("Endrer rad " & i + 1 & " av " & mDataGridView.SelectedRows.Count)
                    If Not mDataGridView.SelectedRows(i).IsNewRow Then
                        Try
                            ' The same value is written to every selected row that is not the new
                            ' row.
                            myDescriptor.SetValue(mDataSource(mDataGridView.SelectedRows(i).Index), myNewValue)
                        Catch ex As Exception
                            ' edited is set by failures in this fixed-value loop and in the per-row
                            ' copy loop above. Failures in the factor loops below do not set
                            ' it.
                            edited = True
                        End Try
                    End If
                Next
                myStatus.unload()
            End If

        End If
        ' The first character picks the operation. The rest is parsed as a Decimal in the current
        ' culture, and text without an operator is parsed whole and multiplied. For example, "+5"
        ' adds 5 and "10" multiplies by 10. A factor that is zero or cannot be parsed leaves
        ' myFactor at zero, so this step is skipped.
        If Not mFactor.Text = String.Empty Then
            Dim myFactor As Decimal
            If "+-/*".Contains(mFactor.Text(0)) Then
                Decimal.TryParse(mFactor.Text.Substring(1), myFactor)
            Else
                Decimal.TryParse(mFactor.Text, myFactor)
            End If
            If Not myFactor = New Decimal Then
                Dim myStatus As New Status("Endrer varer...")
                ' Case Else handles both a leading "*" and text that starts with a digit.
                Select Case mFactor.Text.Chars(0)
                    Case "+"
                        For i As Integer = 0 To mDataGridView.SelectedRows.Count - 1
                            myStatus.DisplayText("Endrer rad " & i + 1 & " av " & mDataGridView.SelectedRows.Count)
                            Try
                                ' The current value plus the Decimal factor is converted back to
                                ' the property's underlying type; a row whose value cannot be
                                ' read, added or converted is left unchanged without a message.
                                myDescriptor.SetValue(mDataSource(mDataGridView.SelectedRows(i).Index), Convert.ChangeType(myDescriptor.GetValue(mDataSource(mDataGridView.SelectedRows(i).Index)) + myFactor, If(Nullable.GetUnderlyingType(myDescriptor.PropertyType), myDescriptor.PropertyType)))
                            Catch ex As Exception

                            End Try

                        Next
                    Case "-"
                        For i As Integer = 0 To mDataGridView.SelectedRows.Count - 1
                            myStatus.DisplayText("Endrer rad " & i + 1 & " av " & mDataGridView.SelectedRows.Count)
                            Try
                                myDescriptor.SetValue(mDataSource(mDataGridView.SelectedRows(i).Index), Convert.ChangeType(myDescriptor.GetValue(mDataSource(mDataGridView.SelectedRows(i).Index)) - myFactor, If(Nullable.GetUnderlyingType(myDescriptor.PropertyType), myDescriptor.PropertyType)))
                            Catch ex As Exception

                            End Try

                        Next
                    Case "/"
                        For i As Integer = 0 To mDataGridView.SelectedRows.Count - 1
                            myStatus.DisplayText("Endrer rad " & i + 1 & " av " & mDataGridView.SelectedRows.Count)
                            Try
                                ' Conversion back to an integer type rounds: 10 with "/4" gives
                                ' 2.5, which Convert turns into the Int32 2 by rounding to even.
                                myDescriptor.SetValue(mDataSource(mDataGridView.SelectedRows(i).Index), Convert.ChangeType(myDescriptor.GetValue(mDataSource(mDataGridView.SelectedRows(i).Index)) / myFactor, If(Nullable.GetUnderlyingType(myDescriptor.PropertyType), myDescriptor.PropertyType)))
                            Catch ex As Exception

                            End Try

                        Next
                    Case Else
                        For i As Integer = 0 To mDataGridView.SelectedRows.Count - 1
                            myStatus.DisplayText("Endrer rad " & i + 1 & " av " & mDataGridView.SelectedRows.Count)
                            Try
                                myDescriptor.SetValue(mDataSource(mDataGridView.SelectedRows(i).Index), Convert.ChangeType(myDescriptor.GetValue(mDataSource(mDataGridView.SelectedRows(i).Index)) * myFactor, If(Nullable.GetUnderlyingType(myDescriptor.PropertyType), myDescriptor.PropertyType)))
                            Catch ex As Exception

                            End Try

                        Next
                End Select
                myStatus.unload()
            End If

        End If
        mDataSource.RaiseListChangedEvents = True
        mDataSource.ResetBindings()
        ' Reports failures recorded in the two value-writing loops.
        If edited = True Then
            MessageBox.Show("Kunne ikke endre alle pga feilmeldinger")
        End If
    End Sub


    ''' <summary>
    ''' Opens the column chooser dialog for the current grid; its result is not checked.
    ''' </summary>
    Private Sub SelectColumns(sender As Object, e As System.EventArgs)
        Using SelectFields As New SelectFields(mDataGridView)
            SelectFields.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the field lists for the current grid each time a SmartList-bound menu opens. Only
    ''' columns that are not read-only can be chosen as targets, while every column can be compared
    ''' against. The value controls are reset so no earlier choice carries over.
    ''' </summary>
    Private Sub RefreshColumnsToChange()
        mComboBox.Items.Clear()
        mCompare.Items.Clear()
        For Each myColumn As DataGridViewColumn In mDataGridView.Columns
            If Not myColumn.ReadOnly Then
                mComboBox.Items.Add(New NameValuePair(myColumn.HeaderText, myColumn))
            End If
            mCompare.Items.Add(New NameValuePair(myColumn.HeaderText, myColumn))

        Next
        mComboBox.Text = "Velg felt"
        mComboValue.Items.Clear()
        mComboValue.Text = "Velg verdi"
        mValue.Text = String.Empty
    End Sub
    ''' <summary>
    ''' Does nothing when Opening found no bound list.
    ''' </summary>
    Private Sub RemoveFilter(sender As Object, e As System.EventArgs)
        If Not mDataSource Is Nothing Then
            mDataSource.RemoveFilter()
        End If

    End Sub
    ''' <summary>
    ''' Hands the filters built in FilterForm to the list only when the dialog closes with OK;
    ''' errors from the list are shown rather than raised.
    ''' </summary>
    Private Sub SetFilter(sender As Object, e As System.EventArgs)
        Using FilterForm As New FilterForm(mDataGridView)
            If FilterForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Try
                    mDataSource.SetFilter(FilterForm.GetFilters)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Kunne ikke sette filter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try


            End If
        End Using

    End Sub

    ''' <summary>
    ''' Filters the right-clicked column to the clicked cell's value. Opening enables this item only
    ''' when a row was hit and the column's property was found.
    ''' </summary>
    Private Sub SetEqualsFilter(sender As Object, e As System.EventArgs)
        Try
            mDataSource.SetFilter(New PELLANOR.FilterExpression() {New PELLANOR.FilterExpression(PELLANOR.FilterOperation.And, CType(mDataSource, ComponentModel.ITypedList).GetItemProperties(Nothing).Find(mDataGridView.Columns(mRightClickColumnIndex).DataPropertyName, True), mDataGridView.Rows(mRightClickRowIndex).Cells(mRightClickColumnIndex).Value)})
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Kunne ikke sette filter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Clears only the Format of each column's default cell style, so values show with their plain
    ''' text form; other style settings and cell-level styles stay as they are.
    ''' </summary>
    Private Sub RemoveFormating(sender As Object, e As System.EventArgs)

        For Each myColumn As DataGridViewColumn In mDataGridView.Columns
            myColumn.DefaultCellStyle.Format = String.Empty
        Next
    End Sub
    ''' <summary>
    ''' GetClipboardContent gives Nothing when there is no selection, so the clipboard is left
    ''' untouched in that case.
    ''' </summary>
    Private Sub CopyToClipboard(sender As Object, e As System.EventArgs)
        If mDataGridView.GetClipboardContent() IsNot Nothing Then
            Clipboard.SetDataObject(mDataGridView.GetClipboardContent())
        End If

    End Sub
    ''' <summary>
    ''' Adds up the selected cells whose ValueType is a numeric type, both in total and per column
    ''' header, and counts the other cells. For example, cells 2 and 3 under "Antall" and 5 under
    ''' "Pris" give a total of 10, with per-column sums of 5 and 5.
    ''' </summary>
    Private Sub SumCells(sender As Object, e As System.EventArgs)
        Dim myCount As Integer
        Dim mySumTotal As Decimal
        Dim myNonNumericCount As Integer
        Dim myDic As New Dictionary(Of String, Decimal)
        For Each myCell As DataGridViewCell In mDataGridView.SelectedCells
            Select Case Type.GetTypeCode(myCell.ValueType)
                Case TypeCode.SByte, TypeCode.Byte, TypeCode.Double, TypeCode.Decimal, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Single, TypeCode.UInt16, TypeCode.UInt32, TypeCode.UInt64
                    mySumTotal += myCell.Value
                    myCount += 1
                    If myDic.ContainsKey(mDataGridView.Columns(myCell.ColumnIndex).HeaderText) Then
                        myDic(mDataGridView.Columns(myCell.ColumnIndex).HeaderText) += myCell.Value
                    Else
                        myDic(mDataGridView.Columns(myCell.ColumnIndex).HeaderText) = myCell.Value
                    End If
                Case Else
                    myNonNumericCount += 1
            End Select
        Next
        ' A single summed column shows the short message. With no numeric cells, or with several
        ' columns, the longer message is shown, with one line per column and the number of
        ' selected full rows.
        If myDic.Count = 1 Then
            MessageBox.Show("Sum " & mySumTotal.ToString("n") & vbCrLf & vbCrLf & "Antall summerte celler: " & myCount & vbCrLf & "Ikke numeriske celler: " & myNonNumericCount, "Sum av cellene...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Dim mySB As New System.Text.StringBuilder
            For Each vk As KeyValuePair(Of String, Decimal) In myDic
                mySB.AppendLine(String.Format("Sum av {0}: {1:n}", vk.Key, vk.Value))
            Next
            ' In this format string, {0} is the line break, {1} the total, {2} the per-column
            ' lines, {3} the selected-row count, {4} the non-numeric count and {5} the summed-cell
            ' count.
            MessageBox.Show(String.Format("Sum {1:n}{0}{0}{2}{0}Antall valgte rader: {3}{0}Antall summerte celler: {5}{0}Ikke numeriske celler: {4}", vbCrLf, mySumTotal, mySB.ToString, mDataGridView.SelectedRows.Count, myNonNumericCount, myCount), "Sum av cellene", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub ShowDuplicates(ByVal sender As Object, ByVal e As EventArgs)
        ' "|" is passed as the filter value for the right-clicked column's property.
        ' PELLANOR.FilterExpression interprets it.
        mDataSource.SetFilter(New PELLANOR.FilterExpression() {New PELLANOR.FilterExpression(PELLANOR.FilterOperation.And, CType(mDataSource, ComponentModel.ITypedList).GetItemProperties(Nothing).Find(mDataGridView.Columns(mRightClickColumnIndex).DataPropertyName, True), "|")})
    End Sub
    ''' <summary>
    ''' A Tag of 1 marks the column for summing on printouts; any other Tag, including Nothing, is
    ''' switched to 1, and Opening relabels the "Sum" item from this Tag.
    ''' </summary>
    Private Sub SumOnPrint(sender As Object, e As System.EventArgs)
        If mDataGridView.Columns(mRightClickColumnIndex).Tag = 1 Then
            mDataGridView.Columns(mRightClickColumnIndex).Tag = 0
        Else
            mDataGridView.Columns(mRightClickColumnIndex).Tag = 1
        End If
    End Sub

    ''' <summary>
    ''' Moves focus to the filter box as soon as the menu is shown, so the user can type filter text
    ''' straight away.
    ''' </summary>
    Private Sub DataGridViewCommands_Opened(sender As Object, e As EventArgs) Handles Me.Opened
        mContainsText.Focus()
    End Sub
    ''' <summary>
    ''' Gathers the context every action depends on, then adapts the menu. For a list that is not a
    ''' PELLANOR.SmartList, it hides the filter and edit items and keeps only the column-independent
    ''' tools, plus the print sum and column stop. For a SmartList it shows everything, rebuilds the
    ''' edit field lists and enables each filter item only where the right-clicked column's property
    ''' can be found.
    ''' </summary>
    Private Sub DataGridViewCommands_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Opening
        ' The menu must be attached to a DataGridViewRemap; another source control fails this
        ' cast.
        mDataGridView = CType(CType(sender, Windows.Forms.ContextMenuStrip).SourceControl, DataGridViewRemap)
        Dim myCurrencyManager As CurrencyManager = CType(mDataGridView.BindingContext(mDataGridView.DataSource, mDataGridView.DataMember), CurrencyManager)
        If myCurrencyManager Is Nothing Then
            mDataSource = Nothing
        Else
            mDataSource = myCurrencyManager.List
        End If
        ' GetType(Object) is not generic, so a missing list takes the non-SmartList branch.
        mDataSourceType = If(mDataSource Is Nothing, GetType(Object), mDataSource.GetType)
        ' The screen mouse position is converted to grid client coordinates before the hit test.
        mRightClickColumnIndex = mDataGridView.HitTest(mDataGridView.PointToClient(MousePosition).X, mDataGridView.PointToClient(MousePosition).Y).ColumnIndex
        mRightClickRowIndex = mDataGridView.HitTest(mDataGridView.PointToClient(MousePosition).X, mDataGridView.PointToClient(MousePosition).Y).RowIndex
        If Not (mDataSourceType.IsGenericType AndAlso mDataSourceType.GetGenericTypeDefinition Is GetType(PELLANOR.SmartList(Of ))) Then 'Ikke smartlist
            ' These indexes depend on the order of Items.Add in the constructor. Indexes 0 to 13
            ' cover everything from "Velg kolonner" through the separator after the compare menu:
            ' column choice, the filters, auto filter, sub-level split, change rows and compare
            ' columns. They are hidden because their code uses SetFilter, RemoveFilter and
            ' RaiseListChangedEvents late-bound on mDataSource, which is only expected of a
            ' PELLANOR.SmartList. Adding or moving an item in the constructor shifts these indexes.
            For i As Integer = 0 To 13
                Items(i).Visible = False
            Next
            ' Index 20 is mPrintSubLevels, counted from the constructor's Items.Add calls.
            Items(20).Visible = False
            If mRightClickColumnIndex >= 0 Then
                Items.Item("Sum").Enabled = True
                Items.Item("StopInColumn").Enabled = True
                ' The stop matching the column's DataPropertyName decides the label and what the
                ' stop item's click does.
                mColumnStop = mDataGridView.ColumnStops.Find(Function(value As DataGridViewRemap.DataGridViewRemapColumnStop) value.PropertyName = mDataGridView.Columns(mRightClickColumnIndex).DataPropertyName)
                Items.Item("StopInColumn").Text = If(mColumnStop Is Nothing, "Stopp i ", "Ikke stopp i ") & mDataGridView.Columns(mRightClickColumnIndex).HeaderText
                If mDataGridView.Columns(mRightClickColumnIndex).Tag = 1 Then
                    Items.Item("Sum").Text = "Ta vekk summering av " & mDataGridView.Columns(mRightClickColumnIndex).HeaderText
                Else
                    Items.Item("Sum").Text = "Summer " & mDataGridView.Columns(mRightClickColumnIndex).HeaderText & " på utskrift"
                End If
            Else
                Items.Item("Sum").Enabled = False
                Items.Item("StopInColumn").Enabled = False
                Items.Item("StopInColumn").Text = "Stopp i kolonne"
            End If
        Else
            ' Shows the SmartList-only items again, since a previous opening on another grid may
            ' have hidden them.
            For i As Integer = 0 To 13
                Items(i).Visible = True
            Next
            Items(20).Visible = True
            RefreshColumnsToChange()
            If mRightClickColumnIndex >= 0 Then


                Dim mDataGridViewColumn As DataGridViewColumn = mDataGridView.Columns(mRightClickColumnIndex)
                Dim myPropertyDescriptor As ComponentModel.PropertyDescriptor = Nothing
                ' A combo-box column bound to an "…ID" property is filtered through its display
                ' property instead: "ID" is removed and the DisplayMember is appended. For
                ' example, "KundeID" with DisplayMember "Navn" looks up "KundeNavn".
                If TypeOf mDataGridViewColumn Is DataGridViewComboBoxColumn And mDataGridViewColumn.DataPropertyName.EndsWith("ID") Then
                    Dim DataPropertyName As String = mDataGridViewColumn.DataPropertyName.Substring(0, mDataGridViewColumn.DataPropertyName.Length - 2) & CType(mDataGridViewColumn, DataGridViewComboBoxColumn).DisplayMember
                    myPropertyDescriptor = CType(mDataSource, ComponentModel.ITypedList).GetItemProperties(Nothing).Find(DataPropertyName, True)
                Else
                    myPropertyDescriptor = CType(mDataSource, ComponentModel.ITypedList).GetItemProperties(Nothing).Find(mDataGridViewColumn.DataPropertyName, True)
                End If


                Items.Item("Sum").Enabled = True
                Items.Item("DuplicatesFilter").Text = "Vis duplikater i " & mDataGridView.Columns(mRightClickColumnIndex).HeaderText
                If Not myPropertyDescriptor Is Nothing Then
                    Items.Item("DuplicatesFilter").Enabled = True
                    Items.Item("ContainsFilter").Enabled = True
                    ' String properties get a "contains" label, and other types an "equals" label,
                    ' matching how mContainsText_KeyDown builds the filter.
                    If myPropertyDescriptor.PropertyType Is GetType(String) Then
                        Items.Item("ContainsFilter").Text = "Vis rader der " & mDataGridView.Columns(mRightClickColumnIndex).HeaderText & " inneholder:"
                    Else
                        Items.Item("ContainsFilter").Text = "Vis rader der " & mDataGridView.Columns(mRightClickColumnIndex).HeaderText & " er lik:"
                    End If
                    mContainsText.Enabled = True
                    mContainsText.Text = String.Empty
                    If mRightClickRowIndex >= 0 Then
                        Items.Item("EqualsFilter").Enabled = True
                        ' The label appends the clicked cell's value; a cell with no value shows
                        ' nothing after "=".
                        If Not mDataGridView.Rows(mRightClickRowIndex).Cells(mRightClickColumnIndex).Value Is Nothing Then
                            Items.Item("EqualsFilter").Text = "Sett filter (" & mDataGridView.Columns(mRightClickColumnIndex).HeaderText & "=" & mDataGridView.Rows(mRightClickRowIndex).Cells(mRightClickColumnIndex).Value.ToString & ")"
                        Else
                            Items.Item("EqualsFilter").Text = "Sett filter (" & mDataGridView.Columns(mRightClickColumnIndex).HeaderText & "=" & mDataGridView.Rows(mRightClickRowIndex).Cells(mRightClickColumnIndex).Value & ")"
                        End If
                    Else
                        Items.Item("EqualsFilter").Enabled = False
                        Items.Item("EqualsFilter").Text = "Sett filter (" & mDataGridView.Columns(mRightClickColumnIndex).HeaderText & ")"
                    End If
                Else
                    Items.Item("DuplicatesFilter").Enabled = False
                    Items.Item("ContainsFilter").Enabled = False
                    mContainsText.Enabled = False
                    Items.Item("EqualsFilter").Enabled = False
                    Items.Item("EqualsFilter").Text = "Sett filter (" & mDataGridView.Columns(mRightClickColumnIndex).HeaderText & ")"
                End If
                If mDataGridView.Columns(mRightClickColumnIndex).Tag = 1 Then
                    Items.Item("Sum").Text = "Ta vekk summering av " & mDataGridView.Columns(mRightClickColumnIndex).HeaderText
                Else
                    Items.Item("Sum").Text = "Summer " & mDataGridView.Columns(mRightClickColumnIndex).HeaderText & " på utskrift"
                End If
                Items.Item("StopInColumn").Enabled = True
                mColumnStop = mDataGridView.ColumnStops.Find(Function(value As DataGridViewRemap.DataGridViewRemapColumnStop) value.PropertyName = mDataGridView.Columns(mRightClickColumnIndex).DataPropertyName)
                If mColumnStop Is Nothing Then
                    Items.Item("StopInColumn").Text = "Stopp i " & mDataGridView.Columns(mRightClickColumnIndex).HeaderText
                Else
                    Items.Item("StopInColumn").Text = "Ikke stopp i " & mDataGridView.Columns(mRightClickColumnIndex).HeaderText
                End If

                ' Splitting into a sub-table is offered only for button columns on a grid bound
                ' directly to its source, with an empty DataMember.
                If TypeOf mDataGridView.Columns(mRightClickColumnIndex) Is DataGridViewButtonColumn AndAlso String.IsNullOrEmpty(mDataGridView.DataMember) Then
                    mSplitSubLevel.Enabled = True
                Else
                    mSplitSubLevel.Enabled = False
                End If

            Else
                Items.Item("Sum").Enabled = False
                Items.Item("EqualsFilter").Enabled = False
                Items.Item("DuplicatesFilter").Enabled = False
                Items.Item("ContainsFilter").Enabled = False
                mContainsText.Enabled = False
                Items.Item("StopInColumn").Enabled = False
                Items.Item("StopInColumn").Text = "Stopp i kolonne"
                mSplitSubLevel.Enabled = False
            End If
            ' Shows whether auto filter is currently on for this grid.
            mAutoFilter.Checked = mDataGridView.AutoFilter
        End If


    End Sub


    ''' <summary>
    ''' Fits the value controls to the kind of column chosen. A check-box column offers "True" and
    ''' "False". A combo-box column offers the items of its own DataSource. Any other column offers
    ''' every column by index plus the blank and capitalisation codes, and shows the free-text value
    ''' and the factor.
    ''' </summary>
    Private Sub mComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles mComboBox.SelectedIndexChanged
        Dim myColumn As DataGridViewColumn = sender.SelectedItem.Value
        If TypeOf myColumn Is DataGridViewCheckBoxColumn Then
            mFactorLabel.Visible = False
            mFactor.Visible = False
            mComboValue.Visible = True
            mValue.Visible = False
            mComboValue.Items.Clear()
            mComboValue.Items.Add("True")
            mComboValue.Items.Add("False")

        ElseIf TypeOf myColumn Is DataGridViewComboBoxColumn Then
            mFactorLabel.Visible = False
            mFactor.Visible = False
            mComboValue.Items.Clear()
            ' The column's DataSource items are added as they are; ChangeColumn replaces
            ' ObjectBase items with their ID.
            For Each myObject In CType(myColumn, DataGridViewComboBoxColumn).DataSource
                mComboValue.Items.Add(myObject)
            Next
            mComboValue.Visible = True
            mValue.Visible = False
        Else
            mComboValue.Items.Clear()

            For Each myColumnInternal As DataGridViewColumn In mDataGridView.Columns
                mComboValue.Items.Add(New NameValuePair(myColumnInternal.HeaderText, myColumnInternal.Index))
            Next
            mComboValue.Items.Add(New NameValuePair("(Blank)", -1))
            mComboValue.Items.Add(New NameValuePair("(Stor forbokstav)", -3))
            mComboValue.Items.Add(New NameValuePair("(St.forb. hvert ord)", -2))
            mFactorLabel.Visible = True
            mFactor.Visible = True
            mComboValue.Visible = True
            mValue.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' On Enter, empty text removes the list's filter. Other text is applied as a single And filter
    ''' on the right-clicked column's property, found the same way as in Opening. Text that starts
    ''' with one of the FilterExpression commands is passed as it is. Otherwise string properties
    ''' get a "*" prefix, so "ab" becomes "*ab", and other types get the raw text.
    ''' </summary>
    Private Sub mContainsText_KeyDown(sender As Object, e As KeyEventArgs) Handles mContainsText.KeyDown
        If e.KeyCode = Keys.Enter Then
            If mContainsText.Text = String.Empty Then
                If Not mDataSource Is Nothing Then
                    mDataSource.RemoveFilter()
                End If
            Else
                Dim mDataGridViewColumn As DataGridViewColumn = mDataGridView.Columns(mRightClickColumnIndex)
                Dim myPropertyDescriptor As ComponentModel.PropertyDescriptor
                If TypeOf mDataGridViewColumn Is DataGridViewComboBoxColumn And mDataGridViewColumn.DataPropertyName.EndsWith("ID") Then
                    Dim DataPropertyName As String = mDataGridViewColumn.DataPropertyName.Substring(0, mDataGridViewColumn.DataPropertyName.Length - 2) & CType(mDataGridViewColumn, DataGridViewComboBoxColumn).DisplayMember
                    ' GetItemProperties is called late-bound on the list here rather than through
                    ' an ITypedList cast.
                    myPropertyDescriptor = mDataSource.GetItemProperties(Nothing).Find(DataPropertyName, True)
                Else
                    myPropertyDescriptor = mDataSource.GetItemProperties(Nothing).Find(mDataGridViewColumn.DataPropertyName, True)
                End If

                If Not myPropertyDescriptor Is Nothing Then
                    Try
                        If PELLANOR.FilterExpression.PossibleCommands.Contains(mContainsText.Text(0)) Then
                            If mContainsText.Text(0) = PELLANOR.FilterExpression.DefaultCommand Then
                                mDataSource.SetFilter(New PELLANOR.FilterExpression() {New PELLANOR.FilterExpression(PELLANOR.FilterOperation.And, myPropertyDescriptor, mContainsText.Text.Substring(0))})
                            Else
                                mDataSource.SetFilter(New PELLANOR.FilterExpression() {New PELLANOR.FilterExpression(PELLANOR.FilterOperation.And, myPropertyDescriptor, mContainsText.Text)})
                            End If
                        Else
                            If myPropertyDescriptor.PropertyType Is GetType(String) Then
                                mDataSource.SetFilter(New PELLANOR.FilterExpression() {New PELLANOR.FilterExpression(PELLANOR.FilterOperation.And, myPropertyDescriptor, "*" & mContainsText.Text)})
                            Else
                                mDataSource.SetFilter(New PELLANOR.FilterExpression() {New PELLANOR.FilterExpression(PELLANOR.FilterOperation.And, myPropertyDescriptor, mContainsText.Text)})
                            End If

                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Kunne ikke sette filter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try


                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flips the grid's AutoFilter; Opening reads it back into the check mark.
    ''' </summary>
    Private Sub mAutoFilter_Click(sender As Object, e As EventArgs) Handles mAutoFilter.Click
        mDataGridView.AutoFilter = Not mDataGridView.AutoFilter
    End Sub

    ''' <summary>
    ''' Moves dgv into the top panel of a new horizontal SplitContainer that takes dgv's place,
    ''' size, anchor and dock. It then places a second grid in the bottom panel, bound to the same
    ''' DataSource with DataMember p, which shows the sub-level list. p must name a property found
    ''' on dgv's list items, ignoring case.
    ''' </summary>
    Public Shared Sub SplitSubLevel(dgv As DataGridView, p As String)
        Dim mySplitContainer As New SplitContainer
        mySplitContainer.Name = "SplitContainer1"
        mySplitContainer.Location = dgv.Location
        mySplitContainer.Size = dgv.Size
        mySplitContainer.Orientation = Windows.Forms.Orientation.Horizontal

        ' Splits the height in half; for example, a height of 400 puts the splitter at 200.
        mySplitContainer.SplitterDistance = mySplitContainer.ClientSize.Height / 2
        ' The container is added to dgv's parent before dgv is moved into Panel1, so it is in
        ' place when dgv leaves its old parent.
        dgv.Parent.Controls.Add(mySplitContainer)

        mySplitContainer.Panel1.Controls.Add(dgv)
        mySplitContainer.Anchor = dgv.Anchor
        mySplitContainer.Dock = dgv.Dock
        dgv.Location = New Point(0, 0)
        ' dgv.Parent is now Panel1, so the grid fills the top panel.
        dgv.Size = dgv.Parent.ClientSize
        dgv.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Dim myDgv As New DataGridViewRemap
        myDgv.ReadOnly = True
        myDgv.AllowUserToAddRows = False
        myDgv.AllowUserToDeleteRows = False
        Dim myPcd As ComponentModel.PropertyDescriptor
        myPcd = ListBindingHelper.GetListItemProperties(dgv.DataSource, dgv.DataMember, Nothing).Find(p, True)
        ' The sub-grid stays read-only, with no add or delete, when dgv is read-only or the
        ' property is a read-only PELLANOR.MyPropertyDescriptor. Otherwise PCKAttribute decides: not
        ' Readonly allows delete, not Readonly plus Editable also allows add, and Editable allows
        ' edits.
        If dgv.ReadOnly Then
        Else
            ' A read-only PELLANOR.MyPropertyDescriptor, like a read-only dgv, keeps the sub-grid
            ' fully read-only.
            If myPcd.IsReadOnly AndAlso myPcd.GetType Is GetType(PELLANOR.MyPropertyDescriptor) Then
            Else
                Dim myPckAttribute As PELLANOR.PCKAttribute = CType(myPcd.Attributes(GetType(PELLANOR.PCKAttribute)), PELLANOR.PCKAttribute)
                If Not myPckAttribute Is Nothing Then
                    If myPckAttribute.Readonly = False Then
                        myDgv.AllowUserToDeleteRows = True
                        If myPckAttribute.Editable = True Then
                            myDgv.AllowUserToAddRows = True
                        End If
                    End If
                    If myPckAttribute.Editable Then
                        myDgv.ReadOnly = False
                    End If
                End If
            End If
        End If
        myDgv.AutoGenerateColumns = False
        ' Sharing the menu gives the sub-grid the same commands, including opening a further
        ' sub-level.
        myDgv.ContextMenuStrip = dgv.ContextMenuStrip
        myDgv.DataSource = dgv.DataSource
        myDgv.DataMember = p
        mySplitContainer.Panel2.Controls.Add(myDgv)
        myDgv.Location = New Point(0, 0)
        myDgv.Size = myDgv.Parent.ClientSize
        myDgv.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ' Columns are generated only after the DataSource, DataMember and parent are set, since
        ' AutoGenerateColumns is off.
        DataGridViewMaker.GenerateColumns(String.Empty, myDgv)
    End Sub

    Private Sub mSplitSubLevel_Click(sender As Object, e As EventArgs) Handles mSplitSubLevel.Click
        ' The column's Name, not its DataPropertyName, is passed as the sub-level property name.
        SplitSubLevel(mDataGridView, mDataGridView.Columns(Me.mRightClickColumnIndex).Name)
    End Sub


    ''' <summary>
    ''' The percentage box applies only to the "Utenfor % angitt" comparison, index 0.
    ''' </summary>
    Private Sub mCompareType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles mCompareType.SelectedIndexChanged
        If mCompareType.SelectedIndex = 0 Then
            mCompareFactor.Enabled = True
        Else
            mCompareFactor.Enabled = False
        End If
    End Sub
End Class
