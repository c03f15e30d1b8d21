Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports PELLANOR

''' <summary>
''' Signaturkjeden for solgte ordre (tabellen SignatureLogs): hver ordre får en signatur laget av
''' forrige signatur, tidspunktet, ordrenummeret og beløpene, slik at en endret eller fjernet
''' ordre bryter kjeden.
''' </summary>
Public Class SignatureLog

    ''' <summary>
    ''' Lager og lagrer signaturen for Order. Usann når den ikke kunne lagres.
    ''' </summary>
    Public Shared Function GenerateSignature(ByVal Order As Order) As Boolean
        ' Any exception, from opening the connection through Commit, is caught and reported as
        ' False. A transaction that is disposed before Commit is rolled back, so no half-written
        ' link is left.
        Try
            Using dbc As New SqlConnection(Database.CurrentDatabase)
                dbc.Open()
                Using tr = dbc.BeginTransaction
                    Dim Previous As String
                    ' The previous signature is read inside the same transaction as the insert,
                    ' taking the row with the highest SignatureLogID. When the table is empty, the
                    ' chain starts from "0".
                    Using cmd As New SqlCommand("select top 1 Signature from SignatureLogs order by SignatureLogID desc", dbc, tr)
                        Previous = If(TryCast(cmd.ExecuteScalar, String), "0")
                    End Using
                    ' Time is taken once, so the hashed text and the stored DateTime hold the same
                    ' moment.
                    Dim Time = Now
                    ' Amounts are formatted with two decimals and the invariant culture, so the
                    ' decimal point is "." whatever the machine's locale. For example, order 42
                    ' with Amount 125.5 and NetAmount 100.4 ends the joined text with
                    ' ";42;125.50;100.40".
                    Dim Data = String.Join(";", Previous, Time.ToString("yyyy-MM-dd"), Time.ToString("HH:mm:ss"), Order.ID,
                        Order.Amount.ToString("0.00", Globalization.CultureInfo.InvariantCulture), Order.NetAmount.ToString("0.00", Globalization.CultureInfo.InvariantCulture))
                    Dim Signature As String
                    Using sha As SHA1 = SHA1.Create
                        ' SHA1 of the UTF-8 bytes gives 20 bytes, which Base64 turns into 28
                        ' characters. That fits the nvarchar(100) Signature column.
                        Signature = System.Convert.ToBase64String(sha.ComputeHash(Text.Encoding.UTF8.GetBytes(Data)))
                    End Using
                    Using cmd As New SqlCommand("insert into SignatureLogs (OrderID, DateTime, Amount, NetAmount, Signature) values (@OrderID, @DateTime, @Amount, @NetAmount, @Signature)", dbc, tr)
                        cmd.Parameters.AddWithValue("OrderID", Order.ID)
                        ' The stored values are the same Time and raw decimal amounts that went
                        ' into the hash.
                        cmd.Parameters.AddWithValue("DateTime", Time)
                        cmd.Parameters.AddWithValue("Amount", Order.Amount)
                        cmd.Parameters.AddWithValue("NetAmount", Order.NetAmount)
                        cmd.Parameters.AddWithValue("Signature", Signature)
                        cmd.ExecuteNonQuery()
                    End Using
                    tr.Commit()
                End Using
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' Amount and NetAmount use decimal(18,2), matching the two decimals used in the hashed
            ' text.
            Return New ColumnDef() {
                New ColumnDef("SignatureLogID", "int", True, False, String.Empty),
                New ColumnDef("OrderID", "int", False, False, "0"),
                New ColumnDef("DateTime", "datetime", False),
                New ColumnDef("Amount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("NetAmount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("Signature", "nvarchar(100)", False)}
        End Get
    End Property
End Class
