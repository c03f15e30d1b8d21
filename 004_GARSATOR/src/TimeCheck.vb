' Queries a public NTP pool through an SNTP client and warns (in Norwegian) if the local clock
' offset exceeds 15*60*1000, fifteen minutes in milliseconds.
Imports System.Windows.Forms

Public Class TimeCheck
  Public Shared Sub CheckTime()
    Dim tCheck = New PELLANOR.SNTPClient("no.pool.ntp.org")
    If tCheck.Connect Then
      If Math.Abs(tCheck.LocalClockOffset) > 15 * 60 * 1000 Then MessageBox.Show("Klokka på maskinen er mer enn 15 minutter feil." + vbCrLf + vbCrLf + "Hvis klokka nede på oppgavelinjen ser korrekt ut, " +
        "så er kanskje tidssonen feil...", "Feil klokke", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If
  End Sub
End Class
