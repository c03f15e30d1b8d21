Imports PELLANOR
Imports PCKBO
Imports Touch

''' <summary>
''' Shows a dialog that lets the user pick one employee, either by tapping a generated name button
''' or by typing into a textbox and pressing Enter. Load fills in a default employee list if the
''' caller set none, lays out the buttons (or a number pad when buttons are turned off), an optional
''' cancel button and the entry textbox. Both the button click and an employee-ID entry ask for a
''' password when the employee has one, accepting the employee's own, the static or the dynamic
''' setup password. The chosen employee is read from Employee after the dialog returns OK, while
''' cancel or a wrong password leaves it Nothing.
''' </summary>
Public Class SelectEmployee

    Private mCancelText As String
    ''' <summary>
    ''' Holds the selection and is reset to Nothing on cancel, on a closed password prompt or on a
    ''' wrong password.
    ''' </summary>
    Private mEmployee As Employee
    ''' <summary>
    ''' Button Tags store positions in this list, so its order must not change after Load.
    ''' </summary>
    Private mEmployees As SmartList(Of Employee)
    Private mTextbox As TextBox

    Public ReadOnly Property Employee() As Employee
        Get
            Return mEmployee
        End Get
    End Property

    Public Property Employees() As SmartList(Of Employee)
        Get
            Return mEmployees
        End Get
        Set(ByVal value As SmartList(Of Employee))
            mEmployees = value
        End Set
    End Property

    Public Property CancelText() As String
        Get
            Return mCancelText
        End Get
        Set(ByVal value As String)
            mCancelText = value
        End Set
    End Property

    ''' <summary>
    ''' On Enter the typed text is matched in three stages: an encrypted code built from licence
    ''' number and ID, then the LoginCode, then a numeric employee ID with a password check.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            e.Handled = True
            If CType(sender, TextBox).Text <> String.Empty Then
                For Each Employee As Employee In mEmployees
                    ' Each employee's expected code is the shared licence number joined to the
                    ' employee ID, encrypted with a fixed key through PELLANOR.Encrypting.
                    Dim mEmployeeCode As String = PELLANOR.Encrypting.Encrypt(PCKBO.Setup.SharedLicenceNo & Employee.ID, "h6GFH")
                    ' The second comparison replaces backslash with "=" and backtick with "+" in
                    ' the input, so input that arrives with those characters substituted still
                    ' matches.
                    If mEmployeeCode = CType(sender, TextBox).Text OrElse
                       mEmployeeCode = Replace(Replace(CType(sender, TextBox).Text, "\", "="), "`", "+") Then
                        mEmployee = Employee
                        DialogResult = DialogResult.OK
                        Close()
                    End If
                Next
                For Each Employee As Employee In mEmployees
                    If CType(sender, TextBox).Text = Employee.LoginCode Then
                        mEmployee = Employee
                        DialogResult = DialogResult.OK
                        Close()
                    End If
                Next
            End If
            Dim iIntParse As Integer
            ' The ID stage runs only when the code and LoginCode stages set no OK result, and only
            ' for text that parses as an Integer, for example "12" matching the employee whose ID
            ' is 12.
            If DialogResult <> DialogResult.OK AndAlso Integer.TryParse(CType(sender, TextBox).Text, iIntParse) Then
                For Each Employee As Employee In mEmployees
                    If Employee.ID = iIntParse Then
                        If Employee.Password <> String.Empty Then
                            Using TouchInput As New TouchInput(String.Format("Angi passord for {0}", Employee.Name), "Angi passord")
                                DirectCast(TouchInput.Controls("Answer"), TextBox).UseSystemPasswordChar = True
                                If TouchInput.ShowDialog = DialogResult.OK Then
                                    If TouchInput.Controls("Answer").Text <> Employee.Password AndAlso
                                       TouchInput.Controls("Answer").Text <> Setup.GetStaticPassword AndAlso
                                       TouchInput.Controls("Answer").Text <> Setup.GetDynamicPassword Then
                                        MessageBox.ShowBox("Feil passord", "Feil passord", False)
                                        mEmployee = Nothing
                                    Else
                                        mEmployee = Employee
                                        DialogResult = DialogResult.OK
                                        Close()
                                    End If
                                Else
                                    mEmployee = Nothing
                                End If
                            End Using
                        Else
                            mEmployee = Employee
                            DialogResult = DialogResult.OK
                            Close()
                        End If
                    End If
                Next
            End If
            ' The textbox is emptied after every Enter, whatever the outcome, so the next entry
            ' starts fresh.
            DirectCast(sender, TextBox).Clear()
        End If
    End Sub

    Private Sub SelectEmployee_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With no list supplied, the default filter keeps employees whose EmploymentStatus is null
        ' or 0.
        If mEmployees Is Nothing Then mEmployees = New SmartList(Of Employee)("isnull(EmploymentStatus,0)=0")
        ' Close is called on an empty list, but the rest of the layout still runs in this handler.
        If mEmployees.Count = 0 Then
            Close()
        End If
        SuspendLayout()

        Dim mTop As Integer = 3
        Dim mLeft As Integer = 3

        ' Columns are the ceiling of the square root of the count: 10 employees gives 4 columns,
        ' and a floor of 3 applies only when buttons are shown.
        Dim mColCount = Math.Ceiling(Math.Sqrt(mEmployees.Count))
        If Not PCKBO.Setup.SharedDoNotShowEmployeeButtons Then
            If mColCount < 3 Then mColCount = 3
            For pos As Integer = 0 To mEmployees.Count - 1
                Dim abutt As New Button()
                abutt.Width = 64
                abutt.Height = 64
                abutt.Text = mEmployees(pos).Name
                ' The Tag holds the list index that Button_Click reads back.
                abutt.Tag = pos
                abutt.Top = mTop
                abutt.Left = mLeft
                abutt.TabStop = False
                AddHandler abutt.Click, AddressOf Button_Click
                Me.Controls.Add(abutt)
                mLeft += 70
                ' Buttons are 64 pixels on a 70-pixel pitch, and a new row starts after every
                ' mColCount-th button.
                If (pos + 1) Mod mColCount = 0 Then
                    mTop += 70
                    mLeft = 3
                End If
            Next
        End If

        ' A Nothing or empty CancelText adds no cancel button; otherwise it takes the next grid
        ' slot and becomes the form's CancelButton, so Escape triggers it.
        If mCancelText <> String.Empty Then
            Dim abutt As New Button()
            abutt.Width = 64
            abutt.Height = 64
            abutt.Text = mCancelText
            abutt.Tag = -1
            abutt.Top = mTop
            abutt.Left = mLeft
            abutt.TabStop = False
            AddHandler abutt.Click, AddressOf CancelButton_Click
            Me.Controls.Add(abutt)
            CancelButton = abutt
        End If

        mTextbox = New TextBox

        ' The textbox sits one row below the last button row.
        mTextbox.Top = mTop + 70
        mTextbox.Left = 3
        If PCKBO.Setup.SharedDoNotShowEmployeeButtons Then
            mTextbox.Width = 257
            Dim numpad = New Touch.NewExNumPad
            numpad.HideArithmeticKeys = True
            numpad.Left = 3
            numpad.Top = mTextbox.Bottom + 3
            Me.Controls.Add(numpad)
        Else
            ' The width spans the grid: 4 columns gives 4 * 70 - 6 = 274 pixels.
            mTextbox.Width = CInt(mColCount * 70 - 6)
        End If
        AddHandler mTextbox.KeyDown, AddressOf TextBox_KeyDown
        Me.Controls.Add(mTextbox)
        ' Focus goes to the textbox so keyboard input lands there at once.
        mTextbox.Select()
        ResumeLayout()
        CenterToParent()
    End Sub

    ''' <summary>
    ''' Selects the employee at the clicked button's Tag index and asks for a password only when
    ''' that employee has one.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mEmployee = mEmployees(CInt(CType(sender, Button).Tag))
        If mEmployee.Password <> String.Empty Then
            Using TouchInput As New TouchInput(String.Format("Angi passord for {0}", mEmployee.Name), "Angi passord")
                DirectCast(TouchInput.Controls("Answer"), TextBox).UseSystemPasswordChar = True
                If TouchInput.ShowDialog = DialogResult.OK Then
                    If TouchInput.Controls("Answer").Text <> mEmployee.Password AndAlso
                       TouchInput.Controls("Answer").Text <> Setup.GetStaticPassword AndAlso
                       TouchInput.Controls("Answer").Text <> Setup.GetDynamicPassword Then
                        MessageBox.ShowBox("Feil passord", "Feil passord", False)
                        mEmployee = Nothing
                    Else
                        DialogResult = Windows.Forms.DialogResult.OK
                        Close()
                    End If
                Else
                    mEmployee = Nothing
                End If
            End Using

        Else
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
        ' Focus returns to the textbox so typed entry still works after a failed or cancelled
        ' prompt.
        mTextbox.Select()
    End Sub

    ''' <summary>
    ''' Clears any selection and closes with a Cancel result.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = Windows.Forms.DialogResult.Cancel
        mEmployee = Nothing
        Me.Close()
    End Sub

End Class
