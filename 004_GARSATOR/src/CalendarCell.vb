''' <summary>
''' Date cell for CalendarColumn: shows the date as text and edits it with a DateTimePicker.
''' </summary>
Public Class CalendarCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' The "d" format shows the date in the short date pattern of the current culture, which is the
    ''' same pattern CalendarEditingControl uses for its text.
    ''' </summary>
    Public Sub New()
        Me.Style.Format = "d"
    End Sub

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' The base call is skipped when IsMono is true, so the CalendarEditingControl that the
        ' grid created from EditType stays the editor.
        If Not IsMono Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' This cast depends on EditType naming CalendarEditingControl, because the grid creates
        ' the editing control from that type before it calls this method.
        Dim ctl As CalendarEditingControl = CType(DataGridView.EditingControl, CalendarEditingControl)
        ' A DateTimePicker cannot be empty, so a cell with no value, DBNull or a value that is not
        ' a Date starts at DefaultNewRowValue.
        If Me.Value Is Nothing OrElse IsDBNull(Me.Value) OrElse Not TypeOf Me.Value Is Date Then
            ' The TypeOf test keeps CDate from throwing if an override of DefaultNewRowValue
            ' returns something other than a Date.
            ctl.Value = If(TypeOf Me.DefaultNewRowValue Is Date, CDate(Me.DefaultNewRowValue), Date.Today)
        Else
            ctl.Value = CDate(Me.Value)
        End If
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(CalendarEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            ' Because ValueType is Date, the text from the editing control is parsed back to a
            ' Date when the edit is committed.
            Return GetType(Date)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            ' Date.Today is read each time this property is used, so each new row gets the date on
            ' which it is created.
            Return Date.Today
        End Get
    End Property
End Class

''' <summary>
''' The DateTimePicker that edits a CalendarCell.
''' </summary>
Public Class CalendarEditingControl
    Inherits DateTimePicker
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' Set by the grid through EditingControlDataGridView; it stays Nothing until the control is
    ''' hosted in a grid.
    ''' </summary>
    Private mDataGridView As DataGridView
    ''' <summary>
    ''' The dirty flag: OnValueChanged sets it, and the grid reads and resets it through
    ''' EditingControlValueChanged.
    ''' </summary>
    Private mValueChanged As Boolean
    Private mRowIndex As Integer

    Public Sub New()
        Me.Format = DateTimePickerFormat.Short
    End Sub

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Value.ToShortDateString()
        End Get
        Set(ByVal value As Object)
            ' Values that are not strings, and text that TryParse cannot read, are ignored, so the
            ' picker keeps its current date.
            If TypeOf value Is String Then
                Dim d As Date
                If Date.TryParse(CStr(value), d) Then Me.Value = d
            End If
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return EditingControlFormattedValue
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        ' Only the drop-down calendar takes the cell's colours; the font applies to the whole
        ' picker.
        Me.CalendarForeColor = dataGridViewCellStyle.ForeColor
        Me.CalendarMonthBackground = dataGridViewCellStyle.BackColor
    End Sub

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return mRowIndex
        End Get
        Set(ByVal value As Integer)
            mRowIndex = value
        End Set
    End Property

    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Masking with Keys.KeyCode removes Shift, Ctrl and Alt, so Shift+Left is treated the same
        ' as Left.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                ' The picker keeps these navigation keys so they move within the date, and the
                ' grid does not use them to move to another cell.
                Return True
            Case Else
                ' Any other key goes to the picker only when the grid does not want it for itself.
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return mDataGridView
        End Get
        Set(ByVal value As DataGridView)
            mDataGridView = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return mValueChanged
        End Get
        Set(ByVal value As Boolean)
            mValueChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        ' The flag is set before the grid is notified; NotifyCurrentCellDirty marks the cell as
        ' holding an uncommitted edit so it can be saved, and changes made before a grid is
        ' attached only set the flag.
        mValueChanged = True
        If mDataGridView IsNot Nothing Then mDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnValueChanged(eventargs)
    End Sub
End Class
