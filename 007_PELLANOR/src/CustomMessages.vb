' Keeps a shared, numbered cache of user-editable message texts backed by the CustomMessages
' table. The static constructor loads every row on first use of the class. GetMessage looks texts
' up by number and adds unknown ones in memory, Messages exposes the cached entries for data
' binding, and Save writes the cache back. Refresh replaces the whole cache, so edits not yet
' saved are discarded.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports System.Data.SqlClient
Public Class CustomMessages
    ''' <summary>
    ''' Keyed by CustomMessageNo; shared by all callers and rebuilt from scratch by Refresh.
    ''' </summary>
    Private Shared mMessages As Dictionary(Of Integer, Message)

    ''' <summary>
    ''' Object and Default are fixed when the entry is created; only the Message text can be edited
    ''' afterwards.
    ''' </summary>
    Public Class Message
        Private mObject As String
        Private mMessage As String
        Private mDefault As String
        Public Sub New(ByVal Message As String, ByVal [Object] As String, ByVal [Default] As String)
            mObject = [Object]
            mDefault = [Default]
            mMessage = Message
        End Sub
        Public ReadOnly Property [Object]() As String
            Get
                Return mObject
            End Get
        End Property
        Public ReadOnly Property [Default]() As String
            Get
                Return mDefault
            End Get
        End Property
        Public Property Message() As String
            Get
                Return mMessage
            End Get
            Set(ByVal value As String)
                mMessage = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Each read builds a new list over the cached values, so adding or removing rows in it leaves
    ''' the cache unchanged, but editing an item's Message changes the cache, since the items are
    ''' the cached objects themselves.
    ''' </summary>
    Public Shared ReadOnly Property Messages() As ComponentModel.BindingList(Of Message)
        Get
            Dim lst As New Generic.List(Of Message)(mMessages.Values)
            Dim blst As New ComponentModel.BindingList(Of Message)(lst)
            Return blst
        End Get
    End Property
    ''' <summary>
    ''' An unknown number is added with the given text as both message and default, and it reaches
    ''' the database only when Save runs; a known number returns the stored text and ignores the
    ''' passed Message and Object.
    ''' </summary>
    Public Shared Function GetMessage(ByVal Message As String, ByVal MessageID As Integer, ByVal [Object] As String) As Object
        If Not mMessages.ContainsKey(MessageID) Then
            mMessages.Add(MessageID, New Message(Message, [Object], Message))
        End If
        Return mMessages(MessageID).Message
    End Function

    Shared Sub New()
        Refresh()
    End Sub

    Public Shared Sub Refresh()
        mMessages = New Dictionary(Of Integer, Message)
        Dim Connection As New SqlClient.SqlConnection(Database.CurrentDatabase)
        Connection.Open()
        Dim r As SqlClient.SqlDataReader = Nothing
        ' The Finally block closes the reader and the connection even when the query or reading a
        ' row fails.
        Try
        Dim Command As System.Data.SqlClient.SqlCommand = Connection.CreateCommand
        Command.CommandText = "select CustomMessageNo, Message, Object, Standard from CustomMessages"
        r = Command.ExecuteReader

        If r.HasRows Then
            While r.Read
                mMessages.Add(r.GetInt32(0), New Message(r.GetString(1), r.GetString(2), r.GetString(3)))
            End While
        End If

        Finally
            If r IsNot Nothing Then r.Close()
            Connection.Close()
        End Try
    End Sub
    Public Shared Sub Save()
        Dim Connection As New SqlClient.SqlConnection(Database.CurrentDatabase)
        Connection.Open()
        Try
        Dim Command As SqlCommand = Connection.CreateCommand
        Command.Parameters.Add("CustomMessageNo", Data.SqlDbType.Int)
        Command.Parameters.Add("Message", Data.SqlDbType.VarChar)
        Command.Parameters.Add("Object", Data.SqlDbType.VarChar)
        Command.Parameters.Add("Standard", Data.SqlDbType.VarChar)
        ' The four parameters are created once and reused, so each pass changes only their values
        ' and the CommandText.
        For Each m As KeyValuePair(Of Integer, Message) In mMessages
            Command.Parameters("CustomMessageNo").Value = m.Key
            ' A blank or whitespace-only text deletes the row; otherwise only Message is updated,
            ' and Object and Standard are written only when no row matched, e.g. entry 5 added by
            ' GetMessage gets an Update affecting 0 rows and then an Insert.
            If Trim(m.Value.Message) <> String.Empty Then
                Command.Parameters("Message").Value = m.Value.Message
                Command.Parameters("Object").Value = m.Value.Object
                Command.Parameters("Standard").Value = m.Value.Default
                Command.CommandText = "Update CustomMessages set Message=@Message where CustomMessageNo=@CustomMessageNo"
                If Command.ExecuteNonQuery = 0 Then
                    Command.CommandText = "Insert Into CustomMessages (CustomMessageNo, Message, Object, Standard) values (@CustomMessageNo, @Message, @Object, @Standard)"
                    Command.ExecuteNonQuery()
                End If
            Else
                Command.CommandText = "Delete from customMessages where CustomMessageNo=" & "@CustomMessageNo"
                Command.ExecuteNonQuery()
            End If
        Next
        Finally
            Connection.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the fallback Value when Field is DBNull, otherwise returns Field itself.
    ''' </summary>
    Protected Shared Function IsNull(ByVal Field As Object, ByVal Value As Object) As Object
        If IsDBNull(Field) Then
            Return Value
        Else
            Return Field
        End If
    End Function

End Class
