''' <summary>
''' Checks the fallback of the signature form when no pad device is present: the form opens a mouse
''' panel, and the test draws on it through the protected mouse handlers and confirms it. The form
''' must then hold a bitmap cut to the strokes. The simulated device list is shared, so it is
''' emptied for the test and refilled in Finally.
''' </summary>
Public Class SignatureTests

    Private Shared Sub Mouse(c As Control, what As String, x As Integer, y As Integer)
        ' The OnMouse handlers are protected, so they are called by reflection with a left-button
        ' event at the given point.
        GetType(Control).GetMethod("OnMouse" & what, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    <Fact>
    Public Sub WithoutAPad_TheSignatureIsWrittenWithTheMouse()
        UI.Prepare()
        ' no pad attached (the pad test may have left the wrapper loaded)
        Dim pads = obsanor.STPadLibNet.SimulatedPad.Devices.ToArray
        obsanor.STPadLibNet.SimulatedPad.Devices.Clear()
        Try
            Using f As New GetSignatureForm
                f.Show()
                UI.Pump()
                ' no signature pad: the form opens the mouse panel
                Dim panel = Application.OpenForms.OfType(Of SignaturePanel).Single
                Mouse(panel, "Down", 10, 10)
                ' y is 10 + x Mod 30, which peaks at 35 when x is 25, 55 or 85; the width is 110 -
                ' 10 + 1 = 101.
                For x = 10 To 110 Step 5
                    Mouse(panel, "Move", x, 10 + (x Mod 30))
                Next
                Mouse(panel, "Up", 110, 40)
                CType(panel.Controls.Find("Button1", True)(0), Button).PerformClick()
                UI.Pump()
                Assert.NotNull(f.Signature)
                Assert.Equal(New Size(101, 26), f.Signature.Size) ' the strokes span x 10-110, y 10-35
                Assert.Equal("Gyldig signatur skrevet", f.Controls.Find("Label1", True)(0).Text)
            End Using
        Finally
            obsanor.STPadLibNet.SimulatedPad.Devices.AddRange(pads)
        End Try
        Assert.Null(UI.LastError)
    End Sub
End Class
