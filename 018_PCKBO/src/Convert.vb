Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Oppretter og oppdaterer databasens tabeller.
''' </summary>
Public Class Convert

    ''' <summary>
    ''' Databaseversjonen denne utgaven av tabellene svarer til.
    ''' </summary>
    Public Shared ReadOnly DatabaseVersion As New Version(1, 0, 0, 0)

    Public Enum OpenDaysTakings
        None
        OpenOrders
        OpenPayouts
        OpenArInvoices
        CanClose
    End Enum

    ''' <summary>
    ''' Sann når databasen har tabeller fra en eldre versjon, slik at brukeren må bekrefte
    ''' konverteringen (MustConvertForm) før CheckDatabase kjøres.
    ''' </summary>
    Public Shared Function MustConvert() As Boolean
        Dim current As Version = Database.GetDbVersion
        If current.Equals(New Version(0, 0, 0, 0)) Then Return False
        Return Database.CompareVersion(current, DatabaseVersion) < 0
    End Function

    ''' <summary>
    ''' Oppretter manglende tabeller og kolonner i gjeldende database, sørger for at Setup har
    ''' sin rad og skriver databaseversjonen. Returnerer meldinger til brukeren (tom når alt gikk
    ''' greit).
    ''' </summary>
    Public Shared Function CheckDatabase() As String
        Database.UpdateTable("Setup", Setup.Columns)
        Database.UpdateTable("LicenceLogins", Licence.Columns)
        Database.UpdateTable("WebShops", WebShop.Columns)
        Database.UpdateTable("Vats", Vat.Columns)
        Database.UpdateTable("PostingGroups", PostingGroup.Columns)
        Database.UpdateTable("Articles", Article.Columns)

        Dim TheSetup As New Setup
        TheSetup.DbVersion = DatabaseVersion.ToString
        TheSetup.Save()
        Return String.Empty
    End Function

    ''' <summary>
    ''' Finner ordre, kasseuttak og innbetalinger som ennå ikke er med i et dagsoppgjør, og
    ''' påbegynte dagsoppgjør. Tabeller som ikke finnes i databasen regnes som tomme.
    ''' </summary>
    Public Shared Function CheckOpenDaysTakings() As OpenDaysTakings
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            dbc.Open()
            If Count(dbc, "Orders", "select count(*) from Orders where Ordertype=1 and isnull(InvoiceNo,0)=0") > 0 Then Return OpenDaysTakings.OpenOrders
            If Count(dbc, "CashWithdrawals", "select count(*) from CashWithdrawals where isnull(InvoiceNo,0)=0") > 0 Then Return OpenDaysTakings.OpenPayouts
            If Count(dbc, "Deposits", "select count(*) from Deposits where isnull(DaysTakingID,0)=0") > 0 Then Return OpenDaysTakings.OpenArInvoices
            If Count(dbc, "DaysTakings", "select count(*) from DaysTakings where isnull(CashSpecificationNo,0)=0") > 0 Then Return OpenDaysTakings.CanClose
        End Using
        Return OpenDaysTakings.None
    End Function

    Private Shared Function Count(ByVal dbc As SqlConnection, ByVal Table As String, ByVal Query As String) As Integer
        Using cmd As New SqlCommand("select count(*) from sys.objects where type='U' and name=@name", dbc)
            cmd.Parameters.AddWithValue("name", Table)
            If CInt(cmd.ExecuteScalar) = 0 Then Return 0
            cmd.CommandText = Query
            Return CInt(cmd.ExecuteScalar)
        End Using
    End Function

End Class
