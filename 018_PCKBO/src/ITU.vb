Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Bankterminalens faste data.
''' </summary>
Public Class ITU

    ''' <summary>
    ''' Kortutstederne terminalen melder i lokal modus (nummer og kortnavn som i MessageToolkits
    ''' OpiEntryMode).
    ''' </summary>
    Private Shared ReadOnly BBSCards As String(,) = {{"1", "VISA"}, {"3", "MCD"}, {"4", "AMX"}, {"5", "JCB"}, {"6", "CUP"}, {"11", "CB"}, {"14", "GUO"}, {"68", "OKB"}}

    ''' <summary>
    ''' Legger inn korttypene som mangler i ITUCards; de som finnes (med konto og valg) står.
    ''' </summary>
    Public Shared Sub MakeBBSCards()
        Using con As New SqlConnection(Database.CurrentDatabase), cmd As New SqlCommand("insert into ITUCards (BBSID, Name, Description, Account, ShowOnCashSpesification, SpecifyNameOnCashJournal) select @BBSID, @Name, '', 0, 0, 0 where not exists (select * from ITUCards where BBSID=@BBSID)", con)
            cmd.Parameters.Add("BBSID", SqlDbType.NVarChar, 20)
            cmd.Parameters.Add("Name", SqlDbType.NVarChar, 50)
            con.Open()
            For i = 0 To BBSCards.GetUpperBound(0)
                cmd.Parameters("BBSID").Value = BBSCards(i, 0)
                cmd.Parameters("Name").Value = BBSCards(i, 1)
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub
End Class
