Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Henter kunder fra butikkene i PCKLinks (deres databaser, med samme SQL-bruker) til denne
''' databasen. Kundene kjennes igjen på kundenummeret.
''' </summary>
Public Class CustomerSync

    Public Class StatusEventArgs
        Inherits EventArgs

        Public Sub New(ByVal Message As String, ByVal Current As Integer, ByVal Total As Integer)
            Me.Message = Message
            Me.Current = Current
            Me.Total = Total
        End Sub

        Public ReadOnly Property Message As String
        Public ReadOnly Property Current As Integer
        Public ReadOnly Property Total As Integer
    End Class

    ''' <summary>
    ''' Framdrift: én melding per kunde.
    ''' </summary>
    Public Event Status(ByVal sender As Object, ByVal e As StatusEventArgs)

    ''' <summary>
    ''' Tilgangene butikken har fått til andre databaser, én per linje med lisens, server,
    ''' database, navn og sted skilt med tabulator. Fylles fra RelayServer.
    ''' </summary>
    Public Shared ReadOnly Property GetAccessList As New SmartList(Of String)

    ''' <summary>
    ''' Feilmeldingene fra siste GetCustomers.
    ''' </summary>
    Public ReadOnly Property Messages As New List(Of String)

    ''' <summary>
    ''' Slår på endringssporing på databasen og kundetabellen, så andre butikker kan hente
    ''' endrede kunder. Usann når det ikke lot seg gjøre.
    ''' </summary>
    Public Shared Function ActivateTracking() As Boolean
        Try
            Using dbc As New SqlConnection(Database.CurrentDatabase)
                dbc.Open()
                Using cmd As New SqlCommand("if not exists (select * from sys.change_tracking_databases where database_id=db_id()) exec('alter database [' + db_name() + '] set change_tracking = on (change_retention = 7 days, auto_cleanup = on)'); if not exists (select * from sys.change_tracking_tables where object_id=object_id('Customers')) alter table Customers enable change_tracking", dbc)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Henter kundene fra hver butikk: nye kunder lages, og med OnlyNew av oppdateres de som
    ''' finnes. Sann når alle butikkene gikk bra (ellers står feilene i Messages).
    ''' </summary>
    Public Function GetCustomers(ByVal OnlyNew As Boolean) As Boolean
        Messages.Clear()
        For Each link As PCKLink In New SmartList(Of PCKLink)(True)
            Try
                Dim rows As New DataTable
                Using dbc As New SqlConnection(link.ConnectionString)
                    Using da As New SqlDataAdapter("select CustomerNo, Name, MailingAddress, MailingZip, MailingCity, Phone, Email from Customers where CustomerNo>0 order by CustomerNo", dbc)
                        da.Fill(rows)
                    End Using
                End Using
                Dim i = 0
                For Each r As DataRow In rows.Rows
                    i += 1
                    Dim c As New Customer
                    Dim exists = c.Fetch("CustomerNo=" & CInt(r("CustomerNo")))
                    RaiseEvent Status(Me, New StatusEventArgs(link.LicenceNo & ": " & CStr(ObjectBase.IsNull(r("Name"), String.Empty)), i, rows.Rows.Count))
                    If exists AndAlso OnlyNew Then Continue For
                    If Not exists Then c.CustomerNo = CInt(r("CustomerNo"))
                    c.Name = ObjectBase.IsNull(r("Name"), String.Empty)
                    c.MailingAddress = ObjectBase.IsNull(r("MailingAddress"), String.Empty)
                    c.MailingZip = ObjectBase.IsNull(r("MailingZip"), String.Empty)
                    c.MailingCity = ObjectBase.IsNull(r("MailingCity"), String.Empty)
                    c.Phone = ObjectBase.IsNull(r("Phone"), String.Empty)
                    c.Email = ObjectBase.IsNull(r("Email"), String.Empty)
                    If c.IsValid Then c.AcceptChanges() Else Messages.Add(link.LicenceNo & ": kunde " & CStr(r("CustomerNo")) & " kunne ikke lagres")
                Next
            Catch ex As Exception
                Messages.Add(link.LicenceNo & " (" & link.Server & "/" & link.Db & "): " & ex.Message)
            End Try
        Next
        Return Messages.Count = 0
    End Function
End Class
