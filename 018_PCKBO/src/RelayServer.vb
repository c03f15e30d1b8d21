Imports System.Net

''' <summary>
''' Tilgangene andre har til denne butikkens database (e-post for portalen, lisens/server/database
''' for andre butikker, app-innlogginger), lagret hos RelayServer (Settings.RelayServerUrl) under
''' butikkens lisensnummer. Tilgangslisten kommer tilbake gjennom AccessListReceived.
''' </summary>
Public Class RelayServer

    Public Shared Event AccessListReceived(ByVal sender As Object, ByVal e As GetAccessListEventArgs)

    ''' <summary>
    ''' Ber om tilgangslisten. Usann når forespørselen ikke kunne sendes; svaret kommer senere.
    ''' </summary>
    Public Shared Function GetAccessList() As Boolean
        Try
            Dim wc = NewClient()
            AddHandler wc.DownloadStringCompleted,
                Sub(sender As Object, e As DownloadStringCompletedEventArgs)
                    wc.Dispose()
                    If e.Error IsNot Nothing OrElse e.Cancelled Then Return
                    Dim list As New List(Of String)(e.Result.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
                    RaiseEvent AccessListReceived(Nothing, New GetAccessListEventArgs(list))
                End Sub
            wc.DownloadStringAsync(New Uri(Settings.Default.RelayServerUrl & "list"))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function GrantAccess(ByVal Access As String) As Boolean
        Return Send("grant", Access)
    End Function

    Public Shared Function RevokeAccess(ByVal Access As String) As Boolean
        Return Send("revoke", Access)
    End Function

    Private Shared Function Send(ByVal Command As String, ByVal Access As String) As Boolean
        Try
            Using wc = NewClient()
                Return wc.UploadString(Settings.Default.RelayServerUrl & Command, Access).Trim = "OK"
            End Using
        Catch ex As WebException
            Return False
        End Try
    End Function

    Private Shared Function NewClient() As WebClient
        Dim wc As New WebClient With {.Encoding = Text.Encoding.UTF8}
        wc.QueryString.Add("licenceNo", Setup.SharedLicenceNo)
        Return wc
    End Function
End Class
