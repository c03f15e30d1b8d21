''' <summary>
''' Holds the Guid and name of a server and of a database, plus the server version.
''' </summary>
Public Class SqlInfo
    Public Property ServerGuid As Guid
    Public Property ServerName As String
    Public Property DbGuid As Guid
    Public Property DbName As String
    Public Property ServerVersion As String
End Class
