Imports System.Data.SqlClient
Imports PELLANOR

' Testene deler PELLANOR.Database.CurrentDatabase, så de kjøres etter hverandre.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lager en ny, tom database på SQL Server-stand-in (127.0.0.1:1433) for hver test som trenger
''' en. Tilkoblingen kan overstyres med GALDEREL_TEST_SERVER ("Server=...;User=...;Password=...").
''' </summary>
Public Module TestDatabase
    Public ReadOnly Property ServerConnection As String
        Get
            Dim s = Environment.GetEnvironmentVariable("GALDEREL_TEST_SERVER")
            Return If(String.IsNullOrEmpty(s), "Server=127.0.0.1;User=sa;Password=Galderel1!", s)
        End Get
    End Property

    ''' <summary>
    ''' Tilkoblingsstreng til en database med et nytt navn (ikke opprettet ennå).
    ''' </summary>
    Public Function NewDatabaseConnection() As String
        Return ServerConnection & ";Database=T" & Guid.NewGuid.ToString("N").Substring(0, 12)
    End Function

    ''' <summary>
    ''' Oppretter en ny database og gjør den gjeldende.
    ''' </summary>
    Public Function CreateCurrentDatabase() As String
        Dim cs = NewDatabaseConnection()
        Database.CurrentDatabase = Database.CreateDataBase(Database.ServerName(cs), Database.DataBaseName(cs), Database.UserName(cs), Database.Password(cs))
        PCKBO.Setup.ResetShared()
        Return Database.CurrentDatabase
    End Function

    Public Function TableExists(ByVal ConnectionString As String, ByVal Table As String) As Boolean
        Using dbc As New SqlConnection(ConnectionString)
            Using cmd As New SqlCommand("select count(*) from sys.objects where type='U' and name=@name", dbc)
                cmd.Parameters.AddWithValue("name", Table)
                dbc.Open()
                Return CInt(cmd.ExecuteScalar) > 0
            End Using
        End Using
    End Function
End Module
