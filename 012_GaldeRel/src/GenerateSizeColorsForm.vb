' Lets the user pick colors and sizes, either by ticking entries in two checked lists or by typing
' comma-separated names, and returns the choice through SelectedColors and SelectedSizes after the
' form closes. Load fills both lists ordered by code, then by name. Button1 builds the selection
' and Button2 clears it, and each then closes the form. Typed text takes priority: if either text
' box has content, the ticked items are ignored. A typed name that matches no existing entry
' becomes a new object, which is not added to the lists.
Imports PELLANOR
Imports System.Linq
Public Class GenerateSizeColorsForm

    Dim mColors As SmartList(Of PCKBO.PCKColor)
    Dim mSizes As SmartList(Of PCKBO.Size)

    ''' <summary>
    ''' The name descriptors are kept as fields because Button1_Click re-sorts both lists by name
    ''' before searching them.
    ''' </summary>
    Dim mColorNameProp As ComponentModel.PropertyDescriptor
    Dim mSizeNameProp As ComponentModel.PropertyDescriptor

    Private Sub GenerateSizeColorsForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        mColors = New SmartList(Of PCKBO.PCKColor)(True)
        mColorNameProp = mColors.GetItemProperties(Nothing).Find("Name", True)
        Dim lCodeProp = mColors.GetItemProperties(Nothing).Find("Code", True)
        Dim lSortDescriptors = New List(Of ComponentModel.ListSortDescription)()
        lSortDescriptors.Add(New ComponentModel.ListSortDescription(lCodeProp, ComponentModel.ListSortDirection.Ascending))
        lSortDescriptors.Add(New ComponentModel.ListSortDescription(mColorNameProp, ComponentModel.ListSortDirection.Ascending))
        ' Sorting by code first and name second sets the order in which CheckedListBox1 shows the
        ' colors, so colors that share a code appear in name order.
        mColors.ApplySort(New ComponentModel.ListSortDescriptionCollection(lSortDescriptors.ToArray()))

        mSizes = New SmartList(Of PCKBO.Size)(True)
        mSizeNameProp = mSizes.GetItemProperties(Nothing).Find("Name", True)
        Dim lSizeCodeProp = mSizes.GetItemProperties(Nothing).Find("Code", True)
        lSortDescriptors = New List(Of ComponentModel.ListSortDescription)()
        lSortDescriptors.Add(New ComponentModel.ListSortDescription(lSizeCodeProp, ComponentModel.ListSortDirection.Ascending))
        lSortDescriptors.Add(New ComponentModel.ListSortDescription(mSizeNameProp, ComponentModel.ListSortDirection.Ascending))
        mSizes.ApplySort(New ComponentModel.ListSortDescriptionCollection(lSortDescriptors.ToArray()))

        ' The items are the business objects themselves, so CheckedItems can later be copied
        ' straight into typed arrays.
        CheckedListBox1.SuspendLayout()
        For Each prodColor In mColors
            CheckedListBox1.Items.Add(prodColor)
        Next
        CheckedListBox1.ResumeLayout()

        CheckedListBox2.SuspendLayout()
        For Each lSize In mSizes
            CheckedListBox2.Items.Add(lSize)
        Next
        CheckedListBox2.ResumeLayout()

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Nothing, rather than an empty array, lets the caller tell a cancel apart from a
        ' confirmed empty selection.
        mSelectedColors = Nothing
        mSelectedSizes = Nothing
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If TextBox1.TextLength() > 0 OrElse TextBox2.TextLength() > 0 Then
            If TextBox1.TextLength() > 0 Then
                ' The search below needs the list ordered by name, so this replaces the
                ' code-then-name order from Load. The list boxes keep the item order they were
                ' filled with.
                mColors.ApplySort(mColorNameProp, ComponentModel.ListSortDirection.Ascending)
                Dim lColors = New List(Of PCKBO.PCKColor)
                ' Pieces are trimmed of surrounding spaces: "red, blue" looks up "red" and "blue".
                ' Blank pieces are skipped, and a repeated name is added twice.
                Dim lColorNameInputs = TextBox1.Text.Split(","c).Select(Function(s) s.Trim()).ToArray()
                For Each lColorNameInput In lColorNameInputs
                    If Not String.IsNullOrWhiteSpace(lColorNameInput) Then
                        Dim lIndex As Integer
                        ' A found name reuses the existing object at lIndex. Otherwise a new color
                        ' holding only that name is created. For example, "Red, Teal" with only
                        ' Red stored yields the stored Red plus a new Teal.
                        If mColors.FindSortedProperty(lColorNameInput, lIndex, True) Then
                            lColors.Add(mColors.Item(lIndex))
                        Else
                            Dim lColor As New PCKBO.PCKColor
                            lColor.Name = lColorNameInput
                            lColor.AcceptChanges()
                            lColors.Add(lColor)
                        End If
                    End If
                Next
                mSelectedColors = lColors.ToArray()
            Else
                ' Only the size box had text, so no colors are selected even if some were ticked.
                mSelectedColors = New PCKBO.PCKColor() {}
            End If
            If TextBox2.TextLength() > 0 Then
                ' The same steps as for colors, run against the size list after it is sorted by
                ' name.
                mSizes.ApplySort(mSizeNameProp, ComponentModel.ListSortDirection.Ascending)
                Dim lSizes = New List(Of PCKBO.Size)
                Dim lSizeNameInputs = TextBox2.Text.Split(","c).Select(Function(s) s.Trim()).ToArray()
                For Each lSizeNameInput In lSizeNameInputs
                    If Not String.IsNullOrWhiteSpace(lSizeNameInput) Then
                        Dim lIndex As Integer
                        If mSizes.FindSortedProperty(lSizeNameInput, lIndex, True) Then
                            lSizes.Add(mSizes.Item(lIndex))
                        Else
                            Dim lSize As New PCKBO.Size
                            lSize.Name = lSizeNameInput
                            lSize.AcceptChanges()
                            lSizes.Add(lSize)
                        End If
                    End If
                Next
                mSelectedSizes = lSizes.ToArray()
            Else
                mSelectedSizes = New PCKBO.Size() {}
            End If
        Else
            ' The upper bound is Count - 1, so the array holds exactly Count elements. With
            ' nothing ticked the bound is -1 and the array is empty rather than Nothing.
            Dim lColors As PCKBO.PCKColor() = New PCKBO.PCKColor(Me.CheckedListBox1.CheckedItems.Count - 1) {}
            Dim lSizes As PCKBO.Size() = New PCKBO.Size(Me.CheckedListBox2.CheckedItems.Count - 1) {}
            Me.CheckedListBox1.CheckedItems.CopyTo(lColors, 0)
            Me.CheckedListBox2.CheckedItems.CopyTo(lSizes, 0)
            mSelectedColors = lColors
            mSelectedSizes = lSizes
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stays Nothing if the form closes without Button1 being clicked, including through Button2.
    ''' </summary>
    Dim mSelectedColors As PCKBO.PCKColor()
    Public ReadOnly Property SelectedColors As PCKBO.PCKColor()
        Get
            Return mSelectedColors
        End Get
    End Property

    Dim mSelectedSizes As PCKBO.Size()
    Public ReadOnly Property SelectedSizes As PCKBO.Size()
        Get
            Return mSelectedSizes
        End Get
    End Property
End Class
