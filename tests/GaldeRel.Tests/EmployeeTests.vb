Imports PELLANOR
Imports PCKBO

''' <summary>
''' Ansattregisteret, påloggingen med ansattnummer og passord (SelectEmployee) og valutaregisteret,
''' hvert i en ny database på SQL Server-stand-in.
''' </summary>
Public Class EmployeeTests

    Private Shared Function Grid(ByVal f As Form) As DataGridView
        Return CType(f.Controls("DataGridView1"), DataGridView)
    End Function

    ''' <summary>Skriver i en celle slik brukeren gjør: begynn redigering, skriv, avslutt.</summary>
    Private Shared Sub Type(ByVal dgv As DataGridView, ByVal row As Integer, ByVal column As String, ByVal text As String)
        ' The cell is made current first so that BeginEdit opens that cell. Each Assert.True fails
        ' the test if the grid refuses to start or commit the edit, such as on a read-only cell or
        ' a value it cannot parse.
        dgv.CurrentCell = dgv.Rows(row).Cells(column)
        Assert.True(dgv.BeginEdit(True))
        dgv.EditingControl.Text = text
        ' Marking the cell dirty makes EndEdit commit the editing control's text to the cell, as
        ' real typing would.
        dgv.NotifyCurrentCellDirty(True)
        Assert.True(dgv.EndEdit())
    End Sub

    ''' <summary>Ansattnummer + Enter i SelectEmployee, og svaret på passordspørsmålet.</summary>
    Private Shared Function LogIn(ByVal employeeID As Integer, ByVal password As String) As Employee
        Using s As New GaldeRel.SelectEmployee
            s.CancelText = "Avbryt"
            ' The employees offered are those with Active=1 and an EmploymentStatus of null or 0,
            ' so a new employee must be active to log in.
            s.Employees = New SmartList(Of Employee)("Active=1 and isnull(EmploymentStatus,0)=0")
            s.Show()
            Pump()
            Dim box = s.Controls.OfType(Of TextBox).Single
            box.Text = CStr(employeeID)
            ' Both handlers are set up before Enter is sent, because the password prompt and any
            ' error box appear while that key is handled. The prompt gets the password and OK, and
            ' an error box is simply closed.
            Dim answer = WhenShown(Of Touch.TouchInput)(Sub(t)
                                                            t.Controls("Answer").Text = password
                                                            CType(t.Controls("OK_Button"), Button).PerformClick()
                                                        End Sub)
            Dim wrong = WhenShown(Of Touch.MessageBox)(Sub(m) m.Close())
            ' OnKeyDown is protected, so reflection calls it to deliver Enter to the number box
            ' the way a key press would.
            GetType(TextBox).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Enter)})
            Pump()
            answer.Dispose()
            wrong.Dispose()
            ' The login counts only when the form ended with OK. Any other result, as with a wrong
            ' password, makes LogIn return Nothing.
            Return If(s.DialogResult = DialogResult.OK, s.Employee, Nothing)
        End Using
    End Function

    <Fact>
    Public Sub An_employee_saved_in_EmployeeForm_logs_in_with_the_right_password_only()
        NewDatabase()
        Using f As New GaldeRel.EmployeeForm
            f.Show()
            Pump()
            Dim dgv = Grid(f)
            ' Typing in the new row turns it into row 0, so the password and login code are
            ' written to index 0.
            Type(dgv, dgv.NewRowIndex, "Name", "Kari Nordmann")
            Type(dgv, 0, "Password", "4711")
            Type(dgv, 0, "LoginCode", "K-0042")
            dgv.CurrentCell = dgv.Rows(0).Cells("Name")
            CType(f.Controls("Button2"), Button).PerformClick()
        End Using

        ' A fresh SmartList reads from the database rather than the form. Single also fails unless
        ' exactly one employee was saved.
        Dim saved = New SmartList(Of Employee)(True).Single
        Assert.Equal("Kari Nordmann", saved.Name)
        Assert.True(saved.Active)
        ' The ?. operator turns a failed login into Nothing instead of an exception, so the
        ' assertion reports a value.
        Assert.Equal("Kari Nordmann", LogIn(saved.ID, "4711")?.Name)
        Assert.Null(LogIn(saved.ID, "1234"))
    End Sub

    <Fact>
    Public Sub CurrenciesForm_adds_edits_and_deletes_currencies()
        NewDatabase()
        Using f As New GaldeRel.CurrenciesForm
            f.Show()
            Pump()
            Dim dgv = Grid(f)
            ' Each array holds ISO code, name and rate. Every currency is typed into the current
            ' new row, which then becomes a real row and moves NewRowIndex down by one.
            For Each c In {New String() {"EUR", "Euro", "11"}, New String() {"SEK", "Svenske kroner", "96"}}
                Dim row = dgv.NewRowIndex
                Type(dgv, row, "ISO", c(0))
                Type(dgv, row, "Name", c(1))
                Type(dgv, row, "ExchangeRate", c(2))
            Next
            dgv.CurrentCell = dgv.Rows(0).Cells("ISO")
            CType(f.Controls("Button2"), Button).PerformClick()
        End Using
        Assert.Equal({"EUR", "SEK"}, New SmartList(Of Currency)(True).Select(Function(c) c.ISO).ToArray)

        Using f As New GaldeRel.CurrenciesForm
            f.Show()
            Pump()
            Dim dgv = Grid(f)
            ' Rows are located by ISO code rather than index, so the test does not depend on the
            ' reloaded grid's row order.
            Dim sek = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("ISO").Value) = "SEK").Index
            Type(dgv, sek, "ExchangeUnit", "100")
            Dim eur = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("ISO").Value) = "EUR").Index
            ' Slett raden slik brukeren gjør: merk den og trykk Delete.
            dgv.CurrentCell = dgv.Rows(eur).Cells("ISO")
            ' The selection is cleared and only the EUR row is selected, so the delete removes
            ' that row alone.
            dgv.ClearSelection()
            dgv.Rows(eur).Selected = True
            ' ProcessDeleteKey is protected and is invoked by reflection to delete the selected
            ' rows as pressing Delete would.
            GetType(DataGridView).GetMethod("ProcessDeleteKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, {Keys.Delete})
            dgv.CurrentCell = dgv.Rows(0).Cells("ISO")
            CType(f.Controls("Button2"), Button).PerformClick()
        End Using
        ' After the second save only SEK remains, carrying the ExchangeUnit of 100 typed above,
        ' written as ISO/unit.
        Assert.Equal({"SEK/100"}, New SmartList(Of Currency)(True).Select(Function(c) c.ISO & "/" & c.ExchangeUnit).ToArray)
    End Sub
End Class
