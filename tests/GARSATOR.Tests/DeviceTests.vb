''' <summary>
''' Tests a camera wrapper and a progress status dialog against live Windows Forms controls. The
''' camera tests check that a still image has the expected size and colour gradient, and that only
''' one wrapper can hold the device at a time. The status test polls the open forms until the dialog
''' appears, changes its text, then waits for it to close.
''' </summary>
Public Class DeviceTests

    <Fact>
    Public Sub Webcam_GivesAStillImageFromTheCamera()
        UI.Prepare()
        Using f As New Form With {.Size = New Size(400, 300)}
            Dim preview As New Panel With {.Dock = DockStyle.Fill}
            f.Controls.Add(preview)
            f.Show()
            ' The wrapper claims the device for as long as this Using block lasts, so
            ' IsDeviceInUse is checked inside the block and again after it.
            Using cam As New webcam(preview)
                Assert.True(webcam.IsDeviceInUse)
                Using img = cam.GetStillImage()
                    Assert.Equal(New Size(320, 240), img.Size)
                    ' the stand-in camera's picture grows red to the right and green upwards
                    Assert.True(img.GetPixel(319, 0).R > 200)
                    Assert.True(img.GetPixel(0, 0).G > 200)
                    Assert.True(img.GetPixel(0, 239).G < 50)
                End Using
            End Using
            ' Disposing the wrapper must release the device; otherwise later tests that create a
            ' webcam would get the second-user exception.
            Assert.False(webcam.IsDeviceInUse)
        End Using
    End Sub

    <Fact>
    Public Sub Webcam_RefusesASecondUser()
        UI.Prepare()
        Using p As New Panel, cam As New webcam(p)
            ' The first wrapper is still alive here, so creating a second one must throw
            ' WarningException instead of sharing the device.
            Assert.Throws(Of ComponentModel.WarningException)(Function() New webcam(p))
        End Using
    End Sub

    <Fact>
    Public Sub Status_ShowsProgressTextAndCloses()
        UI.Prepare()
        Dim s As New Status("Henter varer...")
        Dim dialog As StatusDialog = Nothing
        Dim until = Date.Now.AddSeconds(10)
        ' The dialog appears asynchronously, so the test polls Application.OpenForms every 50 ms
        ' for up to 10 seconds rather than expecting it right away.
        While dialog Is Nothing AndAlso Date.Now < until
            Threading.Thread.Sleep(50)
            dialog = Application.OpenForms.OfType(Of StatusDialog).FirstOrDefault
        End While
        Assert.NotNull(dialog)
        Threading.Thread.Sleep(300)
        s.DisplayText("Lagrer Vare 3 / 10")
        Dim label = dialog.Controls.Find("Label1", True)(0)
        until = Date.Now.AddSeconds(5)
        While label.Text <> "Lagrer Vare 3 / 10" AndAlso Date.Now < until
            Threading.Thread.Sleep(50)
        End While
        Assert.Equal("Lagrer Vare 3 / 10", label.Text)
        s.unload()
        until = Date.Now.AddSeconds(5)
        ' The loop ends when the dialog has been disposed or hidden, or after 5 seconds; the
        ' assertion then only requires that it is no longer visible.
        While Not dialog.IsDisposed AndAlso dialog.Visible AndAlso Date.Now < until
            Threading.Thread.Sleep(50)
        End While
        Assert.False(dialog.Visible)
    End Sub
End Class
