''' <summary>
''' Registrene for ressursreservasjoner (status 1 og 2, gruppe 1 og 2) åpnes fra knappene i
''' oppsettet; en ny rad i rutenettet lagres med OK.
''' </summary>
Public Class ResourceAllocationTests

    <Fact>
    Public Sub SetupButtonsOpenTheRegistersAndOkSavesTheNewRow()
        NewDatabase()
        Using f As New GaldeRel.SetupForm
            f.Show()
            Pump()
            ' The tab holding the buttons is selected first, because PerformClick does nothing on
            ' a button that is not visible.
            Dim page = Find(Of TabPage)(f, "TabPage14")
            CType(page.Parent, TabControl).SelectedTab = page
            Pump()
            ' Each pair gives a setup button and a register table. The dialog's type name is the
            ' table name plus "Form", which is what the predicate below matches on.
            For Each r In {({"Button62", "ResourceAllocationStatus1"}), ({"Button75", "ResourceAllocationStatus2"}),
                           ({"Button76", "ResourceAllocationGroup1s"}), ({"Button77", "ResourceAllocationGroup2s"})}
                Dim caption As String = Nothing
                Dim err As Exception = Nothing
                ' The handler is registered before the click, so it is in place when the dialog
                ' opens. It types a row named after the table and presses the dialog's OK.
                WhenShown(Of Form)(Sub(d)
                                       Try
                                           caption = d.Text
                                           Dim g = Find(Of DataGridView)(d, "DataGridView1")
                                           g.CurrentCell = g.Rows(g.NewRowIndex).Cells("Name")
                                           g.BeginEdit(True)
                                           g.EditingControl.Text = "Ny " & r(1)
                                           g.NotifyCurrentCellDirty(True)
                                           g.EndEdit()
                                           Find(Of Button)(d, "Button1").PerformClick()
                                       Catch ex As Exception
                                           err = ex
                                           d.Close()
                                       End Try
                                   End Sub, Function(d) d.GetType.Name = r(1) & "Form")
                Find(Of Button)(f, r(0)).PerformClick()
                If err IsNot Nothing Then Throw New Exception(r(1), err)
                ' The dialog's caption must match the text of the button that opened it.
                Assert.Equal(Find(Of Button)(f, r(0)).Text, caption)
                ' Exactly one row with the typed name must reach that table.
                Assert.Equal(1, CInt(Scalar("select count(*) from " & r(1) & " where Name='Ny " & r(1) & "'")))
            Next
        End Using
    End Sub
End Class
