Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Kampanjer (tabellen Promotions). Fetch leser kampanjene som gjelder i dag inn i Current.
''' </summary>
Public Class Promotion
    Private Shared mCurrent As New List(Of String)

    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("PromotionID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False),
                New ColumnDef("FromDate", "datetime", False),
                New ColumnDef("ToDate", "datetime", False)}
        End Get
    End Property

    ''' <summary>
    ''' Navnene på kampanjene som gjelder i dag, slik Fetch sist leste dem.
    ''' </summary>
    Public Shared ReadOnly Property Current As List(Of String)
        Get
            Return mCurrent
        End Get
    End Property

    Public Shared Sub Fetch()
        Dim l As New List(Of String)
        Using con As New SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlCommand("select Name from Promotions where (FromDate is null or FromDate<=@Today) and (ToDate is null or ToDate>=@Today) order by Name", con)
                cmd.Parameters.AddWithValue("Today", Date.Today)
                con.Open()
                Using r = cmd.ExecuteReader
                    While r.Read
                        l.Add(CStr(ObjectBase.IsNull(r(0), String.Empty)))
                    End While
                End Using
            End Using
        End Using
        mCurrent = l
    End Sub
End Class
