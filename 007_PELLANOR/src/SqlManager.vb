' Shares one SQL transaction among the instances created on one thread: the first instance that
' begins a transaction registers it under the current thread, and later instances on that thread
' join it instead of opening their own connection. CreateCommand binds commands to that
' transaction, or to the instance's own connection when there is none. Only the owner ends the
' transaction and closes the connection, so it must call Commit or Rollback and then Dispose on
' the same thread after the joined instances are done.
Imports System.Data.SqlClient
Imports System.Threading

Public Class SqlManager
    Implements IDisposable

    Private Shared Transactions As New Collections.Concurrent.ConcurrentDictionary(Of Thread, SqlTransaction)
    Private TransOwner As Boolean
    Private Trans As SqlTransaction
    Private SqlCon As SqlConnection

    Public Sub New(beginTransaction As Boolean)
        ' A joining instance only borrows the transaction; it neither owns it nor opens a
        ' connection.
        If Not Transactions.TryGetValue(Thread.CurrentThread, Me.Trans) Then
            Me.SqlCon = New SqlConnection(PELLANOR.Database.CurrentDatabase)
            Me.SqlCon.Open()
            If beginTransaction Then
                Me.Trans = Me.SqlCon.BeginTransaction
                Me.TransOwner = True
                Transactions.TryAdd(Thread.CurrentThread, Me.Trans)
            End If
        End If
    End Sub

    Function CreateCommand(cmdText As String) As SqlCommand
        If Me.Trans Is Nothing Then
            'Ingen transaksjon
            Return New SqlCommand(cmdText, Me.SqlCon)
        Else
            ' The transaction's connection belongs to the owning instance.
            Return New SqlCommand(cmdText, Me.Trans.Connection, Me.Trans)
        End If
    End Function

    Sub Commit()
        ' Non-owners do nothing here, so nested code cannot end the shared transaction.
        If Me.TransOwner AndAlso Me.Trans IsNot Nothing Then
            Me.Trans.Commit()
            Me.Trans.Dispose()
            Me.Trans = Nothing
            Me.TransOwner = False
            Dim tmp As SqlTransaction = Nothing
            Transactions.TryRemove(Thread.CurrentThread, tmp)
        End If
    End Sub

    Sub Rollback()
        If Me.TransOwner AndAlso Me.Trans IsNot Nothing Then
            Me.Trans.Rollback()
            Me.Trans.Dispose()
            Me.Trans = Nothing
            Me.TransOwner = False
            Dim tmp As SqlTransaction = Nothing
            Transactions.TryRemove(Thread.CurrentThread, tmp)
        End If

    End Sub
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Me.SqlCon IsNot Nothing Then

                    ' An owner disposed without Commit or Rollback drops the transaction and its
                    ' thread registration here.
                    If Me.TransOwner AndAlso Me.Trans IsNot Nothing Then
                        ' Transaksjonen skulle vært avsluttet
                        Me.Trans.Dispose()
                        Dim tmp As SqlTransaction = Nothing
                        Transactions.TryRemove(Thread.CurrentThread, tmp)
                    End If
                    Me.SqlCon.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
End Class
