''' <summary>
''' Drives the input and database-choice dialogs through their own controls while their modal loops
''' run, and checks what the dialogs give back. Each test calls UI.Prepare first, so an exception in
''' a handler lands in UI.LastError. The clicks are queued with UI.WhenShown before ShowDialog,
''' because ShowDialog does not return until the dialog closes, and only the queued timer action can
''' close it. SelectDatabase keeps its connection list in the shared Databases property, so each of
''' those tests replaces the list before building the form.
''' </summary>
Public Class InputTests

    <Fact>
    Public Sub SmartInput_GivesTheTypedNumber()
        UI.Prepare()
        Using f As New SmartInput
            UI.WhenShown(Of SmartInput)(Sub(x)
                                             x.Controls.OfType(Of TextBox).First.Text = "10042"
                                             x.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                         End Sub)
            ' The last argument asks for an Integer, so the typed text 10042 must come back as the
            ' number 10042, not as a string.
            Assert.Equal(DialogResult.OK, f.ShowDialog("Finn kunde fra fakturanummer", "Fakturanummer", Nothing, GetType(Integer)))
            Assert.Equal(10042, f.Result)
        End Using
    End Sub

    <Fact>
    Public Sub SmartInput_RefusesEmptyAndInvalidInput()
        UI.Prepare()
        Using f As New SmartInput
            Dim refused As New List(Of Boolean)
            UI.WhenShown(Of SmartInput)(Sub(x)
                                             Dim t = x.Controls.OfType(Of TextBox).First
                                             Dim ok = x.Controls.OfType(Of Button).First(Function(b) b.Text = "OK")
                                             ' An empty field, a word and a decimal written with a
                                             ' comma are none of them an Integer, so each one must
                                             ' leave the dialog open.
                                             For Each s In {"", "tolv", "12,5"}
                                                 t.Text = s
                                                 ok.PerformClick()
                                                 ' A refused click shows as the form still visible
                                                 ' with DialogResult still None.
                                                 refused.Add(x.Visible AndAlso x.DialogResult = DialogResult.None)
                                             Next
                                             ' Cancel ends the modal loop; without it ShowDialog
                                             ' would never return and the test would hang.
                                             x.Controls.OfType(Of Button).First(Function(b) b.Text = "Avbryt").PerformClick()
                                         End Sub)
            Assert.Equal(DialogResult.Cancel, f.ShowDialog("Antall", "Antall", "", GetType(Integer)))
            Assert.Equal({True, True, True}, refused.ToArray)
            ' After a cancel the result stays Nothing, even though three values were typed.
            Assert.Null(f.Result)
        End Using
    End Sub

    <Fact>
    Public Sub SelectDatabase_MakesTheChosenDatabaseCurrent()
        UI.Prepare()
        ' Each entry is a connection string and a display name separated by a tab; the second
        ' entry carries two more tab-separated fields.
        SelectDatabase.Databases = New Specialized.StringCollection From {
            "Server=127.0.0.1;Database=Butikk1;User=sa;Password=x" & vbTab & "Butikk 1",
            "Server=127.0.0.1;Database=Butikk2;User=sa;Password=x" & vbTab & "Butikk 2" & vbTab & "#000000" & vbTab & "#FFFF00"}
        ' The current database matches the first entry, so the list must open with index 0
        ' selected, as the handler asserts.
        PELLANOR.Database.CurrentDatabase = "Server=127.0.0.1;Database=Butikk1;User=sa;Password=x"
        Using f As New SelectDatabase
            UI.WhenShown(Of SelectDatabase)(Sub(x)
                                                 Dim list = x.Controls.OfType(Of ListBox).First
                                                 Assert.Equal(0, list.SelectedIndex)
                                                 list.SelectedIndex = 1
                                                 x.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                             End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
        End Using
        ' Only the connection part of the chosen entry becomes current, without its name or the
        ' extra fields.
        Assert.Equal("Server=127.0.0.1;Database=Butikk2;User=sa;Password=x", PELLANOR.Database.CurrentDatabase)
    End Sub

    <Fact>
    Public Sub SelectDatabase_RefusesAConnectionThatDoesNotAnswer()
        UI.Prepare()
        SelectDatabase.Databases = New Specialized.StringCollection
        Using f As New SelectDatabase
            Dim line As String = "x"
            ' Any visible Form matches. The handler is registered before AddConnection because
            ' that call shows its error box modally and does not return until the box is closed.
            UI.WhenShown(Of Form)(Sub(box) box.Close()) ' the error message box
            ' The line starts as "x", so the Null check proves that AddConnection returned Nothing
            ' and did not just skip the assignment.
            line = f.AddConnection("127.0.0.1,1", "Butikk3", "sa", "x", "Butikk 3")
            Assert.Null(line)
            Assert.Empty(SelectDatabase.Databases)
        End Using
    End Sub
End Class
