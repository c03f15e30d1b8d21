Imports PCKBO

' Vekten (PCKBO.Weight) mot vektens stand-in (stubs/Scale, en pseudoterminal som serieport).
Partial Public Class PaymentTests

    Private Shared Sub OpenScale(ByVal port As String)
        Weight.Init(port, 9600, 0, 8, 1, 0, 0D, 0, 0, ".", "W", 1D, "\r", "\r", 2000, 2)
    End Sub

    <Fact>
    Public Sub ReadWeightForm_reads_the_weight_from_the_scale()
        Using scale As New Global.Scale.ScaleDevice With {.Weight = 1.234D}
            OpenScale(scale.Port)
            Try
                Assert.True(Weight.IsOpen)
                Using f As New GaldeRel.ReadWeightForm With {.MinWeight = 0.5D}
                    Dim guard As New Timer With {.Interval = 20000}
                    AddHandler guard.Tick, Sub()
                                               guard.Stop()
                                               f.Close()
                                           End Sub
                    guard.Start()
                    Assert.Equal(DialogResult.OK, f.ShowDialog())
                    guard.Stop()
                    Assert.Equal(1.234D, Decimal.Parse(f.Controls.Find("TextBox1", True)(0).Text))
                End Using
            Finally
                Weight.close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub A_weight_under_the_tare_is_not_read_and_is_typed_in_instead()
        Using scale As New Global.Scale.ScaleDevice With {.Weight = 0.2D}
            OpenScale(scale.Port)
            Try
                Dim answer As Weight.WeightReadEventArgs = Nothing
                Dim h As Weight.WeightReadEventHandler = Sub(e) answer = e
                AddHandler Weight.WeightRead, h
                Weight.StartRead(0.5D)
                Dim until = Now.AddSeconds(20)
                While answer Is Nothing AndAlso Now < until
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                End While
                RemoveHandler Weight.WeightRead, h
                Assert.NotNull(answer)
                Assert.False(answer.ValueRead)
            Finally
                Weight.close()
            End Try
        End Using
    End Sub
End Class
