' Hosts an OAuth2 authorization page in a WebView2 and captures the authorization code. Load reads
' redirect_uri and state from AuthUrl's query and starts navigation. The first completed
' navigation whose address begins with the redirect URI closes the dialog, leaving in Code either
' the code or an "*Error* (...)" marker.
Imports System.Web

Public Class WebOAuth2Form
    Public Property AuthUrl As Uri
    ''' <summary>
    ''' This placeholder stays if the form is closed before the redirect is reached.
    ''' </summary>
    Public Property Code As String = "* empty code *"
    Private Property mRedirectUri As String
    Private Property mState As String
    Private Sub WebOAuth2Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim queryString = HttpUtility.ParseQueryString(AuthUrl.Query)
        mRedirectUri = If(queryString.Item("redirect_uri"), String.Empty)
        mState = If(queryString.Item("state"), String.Empty)
        WebView21.Source = AuthUrl
    End Sub

    Private Sub WebView21_NavigationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles WebView21.NavigationCompleted
        ' If redirect_uri is absent, mRedirectUri is empty, and StartsWith then matches the first
        ' completed navigation.
        If WebView21.Source.AbsoluteUri.StartsWith(mRedirectUri) Then
            Dim queryString = HttpUtility.ParseQueryString(WebView21.Source.Query)
            ' A state mismatch takes priority, so a code returned with the wrong state is
            ' discarded.
            If queryString.Item("state") <> mState Then
                Code = "*Error* (State)"
            Else
                Dim authCode = queryString.Item("code")
                If String.IsNullOrWhiteSpace(authCode) Then
                    If Not String.IsNullOrWhiteSpace(queryString.Item("error")) Then
                        Me.Code = $"*Error* ({queryString.Item("error")})"
                    Else
                        Me.Code = "*Error* (empty code)"
                    End If
                Else
                    Me.Code = authCode
                End If
            End If
            Me.Close()
        End If
    End Sub
End Class
