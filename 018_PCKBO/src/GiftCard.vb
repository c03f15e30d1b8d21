Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Lokale gavekort: kort solgt som gavekortvaren (Setup.GiftCardArticleID) med serienummer.
''' Salget er salgslinjene med kortets serienummer ut; bruken er returlinjer med serienummeret inn,
''' kontantbetalinger og innbetalinger av type -3 med kortet (som i gavekortlisten).
''' </summary>
Public Class GiftCard

    Private Const SaleSql As String = "select isnull(sum(grossamount/[count]),0) from orderlines inner join orders on orderlines.orderid=orders.orderid inner join serialnumbers on orderlines.orderlineid=serialnumbers.outid and serialnumbers.outtype=1 where orderlines.articleid=(select top 1 giftcardarticleid from setup) and count>0 and (ordertype=1 or ordertype=3 or (ordertype=2 and invoiceno>0)) and serialnumbers.serialnumber=@SerialNumber"
    Private Const UsedSql As String = "select isnull(sum(price),0) from (select grossamount/[count] as price from orderlines inner join orders on orderlines.orderid=orders.orderid inner join serialnumbers on orderlines.orderlineid=serialnumbers.inid and serialnumbers.intype=2 where orderlines.articleid=(select top 1 giftcardarticleid from setup) and count<0 and (ordertype=1 or ordertype=3 or (ordertype=2 and invoiceno>0)) and serialnumbers.serialnumber=@SerialNumber union all select amount from cashpayments inner join orders on cashpayments.orderid=orders.orderid inner join serialnumbers on cashpayments.refid=serialnumbers.serialnumberid where cashpaymenttype=-3 and ordertype=1 and serialnumbers.serialnumber=@SerialNumber union all select amount from depositpayments where depositpaymenttype=-3 and StringRef=@SerialNumber) as b"

    ''' <summary>
    ''' Det som står igjen på kortet: salget minus bruken.
    ''' </summary>
    Public Shared Function GetBalance(ByVal serialNumber As String) As Decimal
        Return Query("select (" & SaleSql & ") - (" & UsedSql & ")", serialNumber)
    End Function

    ''' <summary>
    ''' Beløpet kortet ble solgt for.
    ''' </summary>
    Public Shared Function GetSale(ByVal serialNumber As String) As Decimal
        Return Query(SaleSql, serialNumber)
    End Function

    Private Shared Function Query(ByVal sql As String, ByVal serialNumber As String) As Decimal
        Using con As New SqlConnection(Database.CurrentDatabase), cmd As New SqlCommand(sql, con)
            cmd.Parameters.AddWithValue("SerialNumber", serialNumber)
            con.Open()
            Return CDec(cmd.ExecuteScalar)
        End Using
    End Function
End Class
