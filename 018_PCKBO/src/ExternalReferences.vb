Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Koblinger mellom noe i en ekstern tjeneste og et objekt her (tabellen ExternalReferences):
''' typen, den eksterne referansen (f.eks. gavekortnummeret) og objektets ID (ordrelinjen eller ordren).
''' </summary>
Public Class ExternalReferences

    ''' <summary>
    ''' Lagrer koblingen. Usann når den ikke kunne lagres.
    ''' </summary>
    Public Shared Function AddReference(ByVal Type As ReferenceType, ByVal ExternalRef As String, ByVal ObjectId As Integer) As Boolean
        Try
            Execute("insert into ExternalReferences (ReferenceType, ExternalRef, ObjectId) values (@ReferenceType, @ExternalRef, @ObjectId)", Type, ExternalRef, ObjectId)
            Return True
        Catch ex As SqlException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fjerner koblingene av typen med den eksterne referansen.
    ''' </summary>
    Public Shared Sub DeleteReference(ByVal Type As ReferenceType, ByVal ExternalRef As String)
        Execute("delete from ExternalReferences where ReferenceType=@ReferenceType and ExternalRef=@ExternalRef", Type, ExternalRef, 0)
    End Sub

    Private Shared Sub Execute(ByVal Sql As String, ByVal Type As ReferenceType, ByVal ExternalRef As String, ByVal ObjectId As Integer)
        Using dbc As New SqlConnection(Database.CurrentDatabase), cmd As New SqlCommand(Sql, dbc)
            cmd.Parameters.AddWithValue("ReferenceType", CInt(Type))
            cmd.Parameters.AddWithValue("ExternalRef", If(ExternalRef, String.Empty))
            cmd.Parameters.AddWithValue("ObjectId", ObjectId)
            dbc.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ExternalReferenceID", "int", True, False, String.Empty),
                New ColumnDef("ReferenceType", "int", False, False, "0"),
                New ColumnDef("ExternalRef", "nvarchar(50)", False),
                New ColumnDef("ObjectId", "int", False, False, "0")}
        End Get
    End Property
End Class
