' Stand-in for PresentationControls.CheckBoxComboBox (a free third-party ComboBox with a check
' box per item, not served by any package registry). Written from what GARSATOR's
' MultiCheckboxEditingControl calls: Items, CheckBoxItems(i).Checked, CheckBoxCheckedChanged and
' Clear. Picking an item in the list toggles its check; the text shows the checked items.

Namespace PresentationControls

    ''' <summary>The check state of one item of a CheckBoxComboBox.</summary>
    Public Class CheckBoxComboBoxItem
        ''' <summary>
        ''' In the library this item is itself a CheckBox control; here it is a plain object that
        ''' keeps only the entry it belongs to and its check state, so no CheckBox members are
        ''' available on it.
        ''' </summary>
        Private ReadOnly mOwner As CheckBoxComboBox
        Private mChecked As Boolean

        Friend Sub New(ByVal owner As CheckBoxComboBox, ByVal item As Object)
            mOwner = owner
            ComboBoxItem = item
        End Sub

        Public ReadOnly Property ComboBoxItem As Object

        Public Property Checked As Boolean
            Get
                Return mChecked
            End Get
            Set(ByVal value As Boolean)
                If value = mChecked Then Return
                mChecked = value
                mOwner.OnCheckBoxCheckedChanged(Me)
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return If(ComboBoxItem Is Nothing, String.Empty, ComboBoxItem.ToString)
        End Function
    End Class

    ''' <summary>The check items, one for each entry of Items, in the same order.</summary>
    Public Class CheckBoxComboBoxItemList
        Private ReadOnly mOwner As CheckBoxComboBox
        ''' <summary>
        ''' The library's item list is a List of CheckBoxComboBoxItem that can be enumerated and
        ''' changed directly, whereas this stub offers only the indexer and Count, and rebuilds its
        ''' entries from Items whenever either is read.
        ''' </summary>
        Private ReadOnly mList As New List(Of CheckBoxComboBoxItem)

        Friend Sub New(ByVal owner As CheckBoxComboBox)
            mOwner = owner
        End Sub

        Private Sub Sync()
            Dim items = mOwner.Items
            For i As Integer = 0 To items.Count - 1
                If i >= mList.Count OrElse Not Object.Equals(mList(i).ComboBoxItem, items(i)) Then
                    If i < mList.Count Then mList.RemoveRange(i, mList.Count - i)
                    mList.Add(New CheckBoxComboBoxItem(mOwner, items(i)))
                End If
            Next
            If mList.Count > items.Count Then mList.RemoveRange(items.Count, mList.Count - items.Count)
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As CheckBoxComboBoxItem
            Get
                Sync()
                Return mList(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Sync()
                Return mList.Count
            End Get
        End Property

        Friend Sub Clear()
            mList.Clear()
        End Sub
    End Class

    Public Class CheckBoxComboBox
        Inherits ComboBox

        Private ReadOnly mCheckBoxItems As CheckBoxComboBoxItemList

        ''' <summary>Raised when an item is checked or unchecked; sender is the CheckBoxComboBoxItem.</summary>
        Public Event CheckBoxCheckedChanged As EventHandler

        Public Sub New()
            mCheckBoxItems = New CheckBoxComboBoxItemList(Me)
            Me.DropDownStyle = ComboBoxStyle.DropDownList
            Me.DrawMode = DrawMode.OwnerDrawFixed
        End Sub

        Public ReadOnly Property CheckBoxItems As CheckBoxComboBoxItemList
            Get
                Return mCheckBoxItems
            End Get
        End Property

        ''' <summary>The checked items joined with ", ".</summary>
        Public ReadOnly Property CheckedText As String
            Get
                Dim parts As New List(Of String)
                For i As Integer = 0 To mCheckBoxItems.Count - 1
                    If mCheckBoxItems(i).Checked Then parts.Add(mCheckBoxItems(i).ToString)
                Next
                Return String.Join(", ", parts)
            End Get
        End Property

        ''' <summary>Removes all items and their checks.</summary>
        Public Sub Clear()
            Me.Items.Clear()
            mCheckBoxItems.Clear()
        End Sub

        Friend Sub OnCheckBoxCheckedChanged(ByVal item As CheckBoxComboBoxItem)
            RaiseEvent CheckBoxCheckedChanged(item, EventArgs.Empty)
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnSelectionChangeCommitted(ByVal e As EventArgs)
            If Me.SelectedIndex >= 0 Then
                mCheckBoxItems(Me.SelectedIndex).Checked = Not mCheckBoxItems(Me.SelectedIndex).Checked
            End If
            MyBase.OnSelectionChangeCommitted(e)
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If (e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit OrElse e.Index < 0 Then
                TextRenderer.DrawText(e.Graphics, CheckedText, Me.Font, e.Bounds, Me.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
            Else
                Dim box As New Rectangle(e.Bounds.X + 1, e.Bounds.Y + 1, e.Bounds.Height - 2, e.Bounds.Height - 2)
                ControlPaint.DrawCheckBox(e.Graphics, box, If(mCheckBoxItems(e.Index).Checked, ButtonState.Checked, ButtonState.Normal))
                Dim textBounds As New Rectangle(box.Right + 2, e.Bounds.Y, e.Bounds.Width - box.Width - 3, e.Bounds.Height)
                TextRenderer.DrawText(e.Graphics, Me.Items(e.Index).ToString, Me.Font, textBounds, e.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
            End If
            e.DrawFocusRectangle()
        End Sub
    End Class

End Namespace
