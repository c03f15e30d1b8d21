Imports PELLANOR
Imports PCKBO

''' <summary>
''' Rutenett med kolonner for et annet objekt, fylt slik brukeren gjør: velger i nedtrekkslisten,
''' skriver varenummeret eller søker det fram med F12, og lagrer med skjermbildets knapp.
''' </summary>
Public Class GridObjectTests

    ''' <summary>Velger teksten i cellens nedtrekksliste og avslutter redigeringen.</summary>
    Private Shared Sub Choose(ByVal dgv As DataGridView, ByVal row As Integer, ByVal column As String, ByVal text As String)
        dgv.CurrentCell = dgv.Rows(row).Cells(column)
        Assert.True(dgv.BeginEdit(True))
        Dim cb = CType(dgv.EditingControl, ComboBox)
        cb.SelectedIndex = cb.FindStringExact(text)
        Assert.NotEqual(-1, cb.SelectedIndex)
        dgv.NotifyCurrentCellDirty(True)
        Assert.True(dgv.EndEdit())
    End Sub

    ''' <summary>Skriver i cellen: begynn redigering, skriv, avslutt.</summary>
    Private Shared Sub Type(ByVal dgv As DataGridView, ByVal row As Integer, ByVal column As String, ByVal text As String)
        dgv.CurrentCell = dgv.Rows(row).Cells(column)
        Assert.True(dgv.BeginEdit(True))
        dgv.EditingControl.Text = text
        dgv.NotifyCurrentCellDirty(True)
        Assert.True(dgv.EndEdit())
    End Sub

    Private Shared Sub Click(ByVal f As Form, ByVal button As String)
        Find(Of Button)(f, button).PerformClick()
        Pump()
    End Sub

    <Fact>
    Public Sub A_commission_is_given_an_employee_and_a_main_group()
        NewDatabase()
        Call New Employee With {.Name = "Kari"}.Save()
        Call New MainGroup With {.Name = "Kaffe"}.Save()
        Using f As New GaldeRel.CommissionsForm
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridViewRemap1")
            Choose(g, g.NewRowIndex, "Employee", "Kari")
            Choose(g, 0, "MainGroup", "Kaffe")
            Type(g, 0, "Percentage", "5")
            Click(f, "Button2")
            Assert.Equal("Kari", g.Rows(0).Cells("Employee").FormattedValue)
        End Using
        Assert.Equal("Kari Kaffe 5.00", CStr(Scalar("select e.Name + ' ' + m.Name + ' ' + cast(c.Percentage as varchar(20)) from Commissions c join Employees e on e.EmployeeID=c.EmployeeID join MainGroups m on m.MainGroupID=c.MainGroupID")))
    End Sub
End Class
