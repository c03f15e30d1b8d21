' ComboBox bound to a generic list source that can put up to two placeholder rows at the top: a
' no-selection entry and a new-item entry. Each placeholder is a fresh instance of the list's item
' type, with its display property set to the configured text. Picking the new-item entry opens a
' NewItemForm dialog, refills the list, inserts the placeholders again and then selects the form's
' new item by ID or restores the previous selection. DataSource is used late bound and must offer
' GetItemProperties, Insert, Fill, RaiseListChangedEvents and ResetBindings. The string and form
' settings take effect when the data source or display member changes, because their setters
' rebuild nothing.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.ComponentModel.Design

Public Class NewItemCombobox
    Inherits ComboBox

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' The new-item placeholder inside the list, or Nothing. The SelectedIndexChanged handler is
    ''' attached only when it is created.
    ''' </summary>
    Private mNewItem As Object
    Private mNewItemForm As Type
    ''' <summary>
    ''' True when NewItemForm implements some INewItemForm(Of T). Only then is the form told to
    ''' generate an ID and asked for its NewItem.
    ''' </summary>
    Private mIsiNewItemForm As Boolean
    Private mZeroItem As Object
    Private mItemType As Type
    Private mDisplayProperty As PropertyDescriptor
    ''' <summary>
    ''' The value of the last ordinary selection, restored after the dialog when no new item comes
    ''' back.
    ''' </summary>
    Private mLastValueMember As Object

    Public Property NewItemForm As Type
        Get
            Return mNewItemForm
        End Get
        Set(value As Type)
            mNewItemForm = value

            mIsiNewItemForm = False
            If mNewItemForm IsNot Nothing Then
                Dim types As Type() = mNewItemForm.GetInterfaces()
                For Each type In types
                    ' Each interface is compared by its open generic definition, so any type
                    ' argument matches.
                    If type.IsGenericType AndAlso type.GetGenericTypeDefinition() Is GetType(INewItemForm(Of )) Then
                        mIsiNewItemForm = True
                    End If
                Next
            End If
        End Set
    End Property

    Private _NoSelectionString As String

    Public Property NoSelectionString As String
        Get
            Return _NoSelectionString
        End Get
        Set(value As String)
            _NoSelectionString = value
        End Set
    End Property

    Private _NewItemString As String

    Public Property NewItemString As String
        Get
            Return _NewItemString
        End Get
        Set(value As String)
            _NewItemString = value
        End Set
    End Property

    Protected Overrides Sub OnDataSourceChanged(ByVal e As System.EventArgs)
        If DataSource Is Nothing Then
            mItemType = Nothing
            mDisplayProperty = Nothing
        Else
            ' The item type is the data source type's first generic type argument. A source type
            ' without generic arguments throws here.
            mItemType = DataSource.GetType().GetGenericArguments(0)
            ' The display property is found by DisplayMember name, ignoring case.
            mDisplayProperty = DataSource.GetItemProperties(Nothing).Find(Me.DisplayMember, True)
        End If
        ' The old placeholders and handler are dropped, so MakeZeroAndNewItems creates and inserts
        ' new ones into the new list instead of only renaming objects that are not in it.
        mNewItem = Nothing
        mZeroItem = Nothing
        RemoveHandler SelectedIndexChanged, AddressOf NewItemCombobox_SelectedIndexChanged
        MakeZeroAndNewItems()
        ' The base call comes after the placeholders are inserted, so the binding already includes
        ' them.
        MyBase.OnDataSourceChanged(e)
    End Sub

    ' Mono's ComboBox raises SelectedIndexChanged again when ResetBindings below puts the same
    ' index back, which would open the new-item form again and again: the nested call returns.
    Private mInNewItem As Boolean

    Private Sub NewItemCombobox_SelectedIndexChanged(sender As Object, e As EventArgs)
        If mInNewItem Then Return
        If mNewItem IsNot Nothing Then
            If mNewItem.Equals(Me.SelectedItem) Then
                ' The form is built through its parameterless constructor, and the calls on it
                ' below are late bound.
                Dim form = Activator.CreateInstance(Me.NewItemForm)
                mInNewItem = True
                Try
                    If mIsiNewItemForm Then
                        form.GenerateNewID = True
                    End If
                    form.ShowDialog()
                    ' List events are suspended while refilling and inserting, so the control
                    ' updates once, at ResetBindings.
                    DataSource.RaiseListChangedEvents = False
                    DataSource.Fill()
                    If mNewItem IsNot Nothing Then
                        DataSource.Insert(0, mNewItem)
                    End If
                    If mZeroItem IsNot Nothing Then
                        ' The no-selection entry goes in last at index 0, so the order is
                        ' no-selection, new item, then the data rows.
                        DataSource.Insert(0, mZeroItem)
                    End If
                    DataSource.RaiseListChangedEvents = True
                    DataSource.ResetBindings()
                    If mIsiNewItemForm AndAlso form.NewItem IsNot Nothing Then
                        ' The form's new item is selected through its ID property.
                        Me.SelectedValue = form.NewItem.ID
                    Else
                        Me.SelectedValue = mLastValueMember
                    End If
                    ' If the new-item entry is still selected, the selection moves off it. With
                    ' the new item at index 0 and more rows present, index 1 is chosen. Otherwise
                    ' index 0 is chosen.
                    If mNewItem.Equals(Me.SelectedItem) Then
                        If Me.SelectedIndex = 0 Then
                            If Me.Items.Count > 1 Then Me.SelectedIndex = 1
                        Else
                            Me.SelectedIndex = 0
                        End If
                    End If
                Catch ex As Exception
                    ' The exception is rethrown unchanged, and the Finally block still clears the
                    ' flag and disposes the form.
                    Throw
                Finally
                    mInNewItem = False
                    If form IsNot Nothing Then
                        form.Dispose()
                    End If
                End Try
            Else
                ' Ordinary selections are remembered for restoring after the dialog.
                mLastValueMember = Me.SelectedValue
            End If
        End If
    End Sub

    Protected Overrides Sub OnDisplayMemberChanged(ByVal e As System.EventArgs)
        If DataSource IsNot Nothing Then
            ' The display property is resolved again, and both placeholder texts are written
            ' through it.
            mDisplayProperty = DataSource.GetItemProperties(Nothing).Find(Me.DisplayMember, True)
            MakeZeroAndNewItems()
        End If
        MyBase.OnDisplayMemberChanged(e)
    End Sub

    ''' <summary>
    ''' Each placeholder object is created and inserted only once per data source. Later calls only update its
    ''' text, so repeated calls do not add duplicate entries or attach the handler twice.
    ''' </summary>
    Private Sub MakeZeroAndNewItems()
        If mItemType IsNot Nothing AndAlso mDisplayProperty IsNot Nothing Then
            DataSource.RaiseListChangedEvents = False
            ' The new-item entry needs both a form type and a text. Without them, only the
            ' reference and handler are dropped, and nothing is removed from the list.
            If Me.NewItemForm Is Nothing OrElse String.IsNullOrEmpty(Me.NewItemString) Then
                mNewItem = Nothing
                RemoveHandler SelectedIndexChanged, AddressOf NewItemCombobox_SelectedIndexChanged
            Else
                If mNewItem Is Nothing Then
                    mNewItem = Activator.CreateInstance(mItemType)
                    DataSource.Insert(0, mNewItem)
                    AddHandler SelectedIndexChanged, AddressOf NewItemCombobox_SelectedIndexChanged
                End If
                mDisplayProperty.SetValue(mNewItem, Me.NewItemString)
            End If
            If String.IsNullOrEmpty(Me.NoSelectionString) Then
                mZeroItem = Nothing
            Else
                ' The no-selection entry is inserted after the new-item entry, both at index 0, so
                ' it ends up above it.
                If mZeroItem Is Nothing Then
                    mZeroItem = Activator.CreateInstance(mItemType)
                    DataSource.Insert(0, mZeroItem)
                End If
                mDisplayProperty.SetValue(mZeroItem, Me.NoSelectionString)
            End If
            DataSource.RaiseListChangedEvents = True

        Else
            ' Without an item type or display property, no placeholders are tracked and the
            ' handler stays detached.
            mNewItem = Nothing
            mZeroItem = Nothing
            RemoveHandler SelectedIndexChanged, AddressOf NewItemCombobox_SelectedIndexChanged
        End If
    End Sub

End Class
