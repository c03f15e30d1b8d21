''' <summary>
''' Drives Touch.MessageBox in three tests. Two tests show the box modally through ShowBox, after
''' UI.WhenShown has registered a timer that clicks one of its buttons. In the YesNo case, Button2
''' gives No; in the Boolean overload, Button1 gives OK. The third test shows a box without
''' blocking. It checks that the three buttons read Ja, Nei and Avbryt from left to right within the
''' client area, with the message label wide and above them. It also checks that
''' MessageBoxDefaultButton.Button3 makes Button3 the AcceptButton.
''' </summary>
Public Class MessageBoxTests

    <Fact>
    Public Sub ShowBox_YesNoAnswersWithTheButtonPressed()
        UI.Prepare()
        UI.WhenShown(Of Touch.MessageBox)(Sub(x) UI.Find(Of Button)(x, "Button2").PerformClick())
        Assert.Equal(DialogResult.No, Touch.MessageBox.ShowBox("Slette varen?", "Slett", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, False))
    End Sub

    <Fact>
    Public Sub ShowBox_LaysOutItsButtonsFromTheResources()
        UI.Prepare()
        Using box As New Touch.MessageBox("Varen er lagret", "Lagret", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button3, False)
            box.Show()
            UI.Pump()
            Dim b1 = UI.Find(Of Button)(box, "Button1"), b2 = UI.Find(Of Button)(box, "Button2"), b3 = UI.Find(Of Button)(box, "Button3")
            Assert.Equal({"Ja", "Nei", "Avbryt"}, {b1.Text, b2.Text, b3.Text})
            Assert.True(b1.Right <= b2.Left AndAlso b2.Right <= b3.Left AndAlso b3.Right <= box.ClientSize.Width)
            Dim text = UI.Find(Of Label)(box, "Label1")
            Assert.Equal("Varen er lagret", text.Text)
            Assert.True(text.Width > 200 AndAlso text.Bottom <= b1.Top)
            Assert.Same(b3, box.AcceptButton)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub ShowBox_YesNoOverloadAnswersOK()
        UI.Prepare()
        UI.WhenShown(Of Touch.MessageBox)(Sub(x) UI.Find(Of Button)(x, "Button1").PerformClick())
        Assert.Equal(DialogResult.OK, Touch.MessageBox.ShowBox("Fortsette?", "Spørsmål", True))
    End Sub
End Class
