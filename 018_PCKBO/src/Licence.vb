Imports System.Data.SqlClient
Imports System.Net
Imports PELLANOR

''' <summary>
''' Lisenskontroll. Lisensen og innloggingen av maskin/bruker godkjennes av lisenstjeneren
''' (Settings.LicenceServerUrl); uten svar fra den er lisensen ugyldig.
''' </summary>
Public Class Licence

    Public Enum LicenceState
        Invalid
        Valid
        LimitedAccess
        Expired
    End Enum

    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("LicenceLoginID", "int", True, False, String.Empty),
                New ColumnDef("MachineName", "nvarchar(100)", False),
                New ColumnDef("UserName", "nvarchar(100)", False),
                New ColumnDef("LoginDate", "datetime", False)}
        End Get
    End Property

    ''' <summary>
    ''' Spør lisenstjeneren om lisensen i oppsettet. Alt annet enn et godkjent svar gir Invalid.
    ''' </summary>
    Public Function CheckLicence(ByVal Setup As Setup) As LicenceState
        Dim answer As String = Ask("check", Setup, Nothing, Nothing)
        Select Case answer
            Case "Valid"
                If Setup.ExpireDate < Now.Date Then Return LicenceState.Expired
                Return LicenceState.Valid
            Case "LimitedAccess"
                Return LicenceState.LimitedAccess
            Case "Expired"
                Return LicenceState.Expired
            Case Else
                Return LicenceState.Invalid
        End Select
    End Function

    ''' <summary>
    ''' Registrerer denne maskinen og brukeren på lisensen. Lykkes bare når lisenstjeneren
    ''' godtar det; da lagres innloggingen i databasen.
    ''' </summary>
    Public Function Login(ByVal Setup As Setup) As Boolean
        If Ask("login", Setup, My.Computer.Name, My.User.Name) <> "Valid" Then Return False
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlCommand("insert into Users (MachineName, UserName, LoginDate) values (@MachineName, @UserName, getdate())", dbc)
                cmd.Parameters.AddWithValue("MachineName", My.Computer.Name)
                cmd.Parameters.AddWithValue("UserName", My.User.Name)
                dbc.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Sjekker at maskinen og brukeren er registrert i databasen.
    ''' </summary>
    Public Shared Function VerifyLogin(ByVal ConnectionString As String, ByVal MachineName As String, ByVal UserName As String) As Boolean
        Try
            Using dbc As New SqlConnection(ConnectionString)
                Using cmd As New SqlCommand("select count(*) from Users where MachineName=@MachineName and UserName=@UserName", dbc)
                    cmd.Parameters.AddWithValue("MachineName", MachineName)
                    cmd.Parameters.AddWithValue("UserName", UserName)
                    dbc.Open()
                    Return CInt(cmd.ExecuteScalar) > 0
                End Using
            End Using
        Catch ex As SqlException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Melder en feil til lisenstjeneren (lisensnr og feilen). Sjekker ingenting; går det ikke
    ''' å melde, blir feilen ikke meldt.
    ''' </summary>
    Public Shared Sub ReportError(ByVal Ex As Exception)
        Try
            Using wc As New WebClient
                wc.Encoding = Text.Encoding.UTF8
                wc.QueryString.Add("licenceNo", Setup.SharedLicenceNo)
                wc.UploadString(Settings.Default.LicenceServerUrl & "error", Ex.ToString)
            End Using
        Catch wex As WebException
        End Try
    End Sub

    Private Shared Function Ask(ByVal Command As String, ByVal Setup As Setup, ByVal MachineName As String, ByVal UserName As String) As String
        Try
            Using wc As New WebClient
                wc.Encoding = Text.Encoding.UTF8
                wc.QueryString.Add("licenceNo", Setup.LicenceNo)
                wc.QueryString.Add("licenceCode", Setup.LicenceCode)
                If MachineName IsNot Nothing Then wc.QueryString.Add("machine", MachineName)
                If UserName IsNot Nothing Then wc.QueryString.Add("user", UserName)
                Return wc.DownloadString(Settings.Default.LicenceServerUrl & Command).Trim
            End Using
        Catch ex As WebException
            Return String.Empty
        End Try
    End Function
End Class
