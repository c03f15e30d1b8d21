''' <summary>
''' Første fane i administrasjonsvinduet: nyheter fra leverandøren, hentet fra
''' informasjonstjenesten (My.Settings.PCKInfoUrl).
''' </summary>
Public Class PCKInfoForm

    Private Sub PCKInfoForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Using wc As New System.Net.WebClient
                wc.Encoding = System.Text.Encoding.UTF8
                TextBox1.Text = wc.DownloadString(My.Settings.PCKInfoUrl).Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf)
            End Using
        Catch ex As System.Net.WebException
            TextBox1.Text = "Kunne ikke hente nyheter (" & ex.Message & ")"
        End Try
    End Sub
End Class
