''' <summary>
''' A button that never takes the focus, so a click on an on-screen key leaves the focus in the
''' field being typed into (the keys send their text with SendKeys).
''' </summary>
Public Class NoFucusButton
    Inherits Button

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.Selectable, False)
    End Sub
End Class

''' <summary>
''' A check box (shown as a button, e.g. Shift) that never takes the focus, like NoFucusButton.
''' </summary>
Public Class NoFocusCheckBox
    Inherits CheckBox

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.Selectable, False)
    End Sub
End Class
