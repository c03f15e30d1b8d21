' Checkbox drop-down used as the grid's editing control for flag-enum cell values. The cell sets
' Value first, and PrepareEditingControlForEdit then adds one checkbox item per member of Value's
' enum type, ticking each member whose bits are all present. Each later tick change rebuilds Value
' from the checked members, marks the edit as changed and tells the grid the cell is dirty. The
' grid reads the result back as Value's text, and the cell's DetachEditingControl clears the items
' so the next edit starts empty.
Imports System.ComponentModel
Imports PresentationControls

Public Class MultiCheckboxEditingControl
    Inherits CheckBoxComboBox
    Implements IDataGridViewEditingControl
    ''' <summary>
    ''' Set by OnCheckedChanged and reported to the grid through EditingControlValueChanged.
    ''' </summary>
    Private mValueIsChanged As Boolean = False
    Private mRowIndex As Integer
    Private mDataGridView As DataGridView

    Private _Value As Object

    Public Property Value As Object
        Get
            Return Me._Value
        End Get
        Set(value As Object)
            Me._Value = value
        End Set
    End Property

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    End Sub

    Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return Me.mDataGridView
        End Get
        Set(value As DataGridView)
            Me.mDataGridView = value
        End Set
    End Property

    Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' The grid receives Value's text form, so Value must not be Nothing when this is read.
            Return Me.Value.ToString()
        End Get
        Set(value As Object)
            ' Stores the object as given, with no parsing of text back into an enum.
            Me.Value = value
        End Set
    End Property

    Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return Me.mRowIndex
        End Get
        Set(value As Integer)
            Me.mRowIndex = value
        End Set
    End Property

    Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return Me.mValueIsChanged
        End Get
        Set(value As Boolean)
            Me.mValueIsChanged = value
        End Set
    End Property

    Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Keys the control treats as input keys are always kept. For other keys, the result is the
        ' opposite of the grid's own wish, so a key the grid wants returns False and goes to the
        ' grid.
        If Not Me.IsInputKey(keyData) Then
            Return Not dataGridViewWantsInputKey
        End If
        Return True
    End Function

    ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursors.IBeam
        End Get
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' The context is ignored, and the result matches EditingControlFormattedValue.
        Return Me.EditingControlFormattedValue
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' The handler is detached while the boxes are filled, so ticking the initial boxes does
        ' not run OnCheckedChanged, reset Value or mark the cell dirty.
        RemoveHandler MyBase.CheckBoxCheckedChanged, AddressOf OnCheckedChanged
        ' The member list comes from Value's runtime type, so Value must already hold an enum
        ' value here.
        For Each item As Object In [Enum].GetValues(Value.GetType)
            Dim index = MyBase.Items.Add(item)
            ' A member is ticked only when all its bits are set. For example, Value 5 ticks
            ' members 1 and 4 but not 2, and a member equal to 0 is always ticked, because 5 And 0
            ' = 0.
            If (Me.Value And item) = item Then
                CheckBoxItems(index).Checked = True
            End If
        Next

        AddHandler MyBase.CheckBoxCheckedChanged, AddressOf OnCheckedChanged
    End Sub

    ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Protected Sub OnCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The value is rebuilt by combining the checked members with Or, for example 1 Or 4 = 5.
        ' Bits shared by several members are counted once.
        Value = 0

        For i = 0 To MyBase.Items.Count - 1
            If CheckBoxItems(i).Checked Then
                Me.Value = Me.Value Or MyBase.Items(i)
            End If
        Next
        ' Marking the edit changed and the cell dirty lets the grid commit Value when editing
        ' ends.
        mValueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub


End Class
