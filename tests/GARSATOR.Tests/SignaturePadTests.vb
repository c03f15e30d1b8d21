Imports obsanor.STPadLibNet

Public Class SignaturePadTests

    <Fact>
    Public Sub WithThePad_TheSignatureIsWrittenOnThePadAndConfirmedThere()
        UI.Prepare()
        ' The form loads the wrapper from Application.StartupPath, which under dotnet test is the
        ' test host's folder (Mono: the folder of the started exe), not this project's bin folder.
        ' The wrapper is put there for this test; its STPadNative reference binds to the one in bin,
        ' the same SimulatedPad this test draws on.
        Dim beside = IO.Path.Combine(Application.StartupPath, "STPadLibNet64.dll")
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "STPadLibNet64.dll"), beside, True)
        Try
            Assert.Equal(1, SimulatedPad.Devices.Count)
            Dim result As DialogResult
            Using f As New GetSignatureForm
                UI.WhenShown(Of GetSignatureForm)(
                    Sub(shown)
                        ' capture started when the form was shown; a stroke in the sign area (y 86 and below)
                        SimulatedPad.Stroke(0, Enumerable.Range(0, 40).Select(Function(i) New Point(100 + i * 10, 200 + (i Mod 8) * 10)).ToArray)
                        SimulatedPad.Stroke(0, New Point(500, 50)) ' the pad's confirm hot spot
                        If shown.Signature Is Nothing Then shown.Close() : Return ' not confirmed: no blank-signature question
                        CType(shown.Controls.Find("Button4", True)(0), Button).PerformClick()
                    End Sub)
                result = f.ShowDialog()
                Assert.Equal(DialogResult.OK, result)
                Assert.Equal("Gyldig signatur skrevet", f.Controls.Find("Label1", True)(0).Text)
                Assert.NotNull(f.Signature)
                Assert.Equal("SIMSIG", Text.Encoding.ASCII.GetString(f.SignatureData, 0, 6))
                Assert.Equal(41, BitConverter.ToInt32(f.SignatureData, 10)) ' 40 points and the pen lifted
            End Using
        Finally
            IO.File.Delete(beside)
        End Try
        Assert.Null(UI.LastError)
    End Sub
End Class
