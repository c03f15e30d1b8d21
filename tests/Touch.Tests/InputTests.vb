Imports Touch

Public Class InputTests

    <Fact>
    Public Sub NumInput_LaysOutFromItsResourcesAndTakesTheNumPadKeys()
        UI.Prepare()
        Using f As New NumInput
            f.Show()
            UI.Pump()
            Dim answer = UI.Find(Of TextBox)(f, "Answer")
            Dim ok = UI.Find(Of Button)(f, "OK_Button")
            Dim pad = UI.Find(Of NewExNumPad)(f, "NewExNumPad1")
            ' Sizes are checked against lower bounds rather than exact pixels, so small layout
            ' differences between platforms still pass.
            Assert.True(answer.Width > 100 AndAlso ok.Height >= 40 AndAlso pad.Width > 200)
            Assert.True(ok.Top > answer.Bottom AndAlso Not ok.Bounds.IntersectsWith(pad.Bounds))
            Assert.Equal("OK", ok.Text)
            ' The window is made active before focusing the answer box, because the pad's keys
            ' type into the active window.
            UI.Activate(f)
            answer.Focus()
            ' Typing 1, 2 and 7, then backspace, leaves "12". The comma key then adds the decimal
            ' separator, and 5 completes it.
            UI.Press(pad, "NumPad1", "NumPad2", "NumPad7", "NumPadBS", "NumPadComma", "NumPad5")
            ' The separator is read from the current culture, so the expected text is "12,5" or
            ' "12.5" depending on the locale.
            Dim sep = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Assert.Equal("12" & sep & "5", answer.Text)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub NewNumPad_TypesIntoTheFocusedField()
        UI.Prepare()
        Using f As New Form, box As New TextBox, pad As New NewNumPad
            pad.Top = 30
            f.Controls.AddRange(New Control() {box, pad})
            f.Show()
            UI.Pump()
            UI.Activate(f)
            box.Focus()
            ' The keys are found by their Tag and ordered so "4" is clicked before "2".
            Dim keys = UI.Find(Of Panel)(pad, "Panel1").Controls.OfType(Of Button).Where(Function(b) "42".Contains(CStr(b.Tag))).OrderBy(Function(b) If(CStr(b.Tag) = "4", 0, 1)).ToList
            For Each k In keys
                ' UI.Click raises OnClick directly, because PerformClick does nothing on these
                ' keys.
                UI.Click(k)
            Next
            Assert.Equal("42", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NewKeyboard_ShiftGivesCapitals()
        UI.Prepare()
        Using f As New Form With {.Size = New Size(1000, 400)}, box As New TextBox, kb As New NewKeyboard
            kb.Top = 30
            f.Controls.AddRange(New Control() {box, kb})
            f.Show()
            UI.Pump()
            UI.Activate(f)
            box.Focus()
            UI.Press(kb, "KeyboardQ")
            UI.Find(Of CheckBox)(kb, "KeyboardShift").Checked = True
            ' With Shift checked, U types a capital and the comma key types ";". The earlier Q,
            ' pressed before Shift, stays lower-case.
            UI.Press(kb, "KeyboardU", "KeyboardComma")
            Assert.Equal("qU;", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DateInput_GivesTheChosenDateOrNothing()
        UI.Prepare()
        ' The value carries a time of 14:30. The Today button is expected to change the date and
        ' keep that time.
        Using f As New DateInput With {.Value = New Date(2026, 3, 10, 14, 30, 0), .Nullable = True, .Description = "Leveringsdato"}
            f.Show()
            UI.Pump()
            Assert.Equal("Leveringsdato", UI.Find(Of Label)(f, "Label1").Text)
            UI.Find(Of Button)(f, "TodayBtn").PerformClick()
            UI.Find(Of Button)(f, "OkBtn").PerformClick()
            Assert.Equal(Date.Today.Add(New TimeSpan(14, 30, 0)), f.Result.Value)
        End Using
        ' Nullable must be True for the Clear button to leave Result as Nothing.
        Using f As New DateInput With {.Value = New Date(2026, 3, 10), .Nullable = True}
            f.Show()
            UI.Pump()
            UI.Find(Of Button)(f, "ClearBtn").PerformClick()
            UI.Find(Of Button)(f, "OkBtn").PerformClick()
            Assert.Null(f.Result)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub TouchInput_GivesTheTypedAnswer()
        UI.Prepare()
        Using f As New TouchInput("Angi passord for Kari", "Angi passord")
            DirectCast(f.Controls("Answer"), TextBox).UseSystemPasswordChar = True
            ' The action is registered before ShowDialog because ShowDialog blocks. The action
            ' runs from a timer inside the dialog's modal loop, which it ends by clicking OK.
            UI.WhenShown(Of TouchInput)(Sub(x)
                                             UI.Activate(x)
                                             x.Controls("Answer").Focus()
                                             UI.Press(x, "KeyboardA", "KeyboardB")
                                             UI.Find(Of Button)(x, "OK_Button").PerformClick()
                                         End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal("ab", f.Controls("Answer").Text)
        End Using
        Assert.Null(UI.LastError)
    End Sub
End Class
