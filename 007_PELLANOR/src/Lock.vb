' Keeps an exclusive lock on an object, identified by type and id, as a row in the locking table.
' Lock removes expired rows for the object, inserts a row only if none exists and keeps its
' LockId. It then starts a timer that pushes the expiry forward every third of the valid period,
' and raises CouldNotRelock when a renewal fails. Release, also called by Dispose, stops the
' timer, waits for any renewal in progress and deletes the row. LockingInfo holds the identifier
' of whoever owns the lock after each attempt.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Timers

Public Class Lock
	Implements IDisposable
	''' <summary>
	''' Each expiry written is validSeconds plus this buffer from now. With 60 seconds, LockedUntil
	''' becomes now+80s, and renewals run every 20s.
	''' </summary>
	Private Const BufferInSeconds As Integer = 20
	Private mLockId As Integer
	Private mObjectType As LockObjectType
	Private mObjectId As Integer
	Private mIdentifier As String
	Private mValidSeconds As Integer
	Private mLockingInfo As String
	Private mTimer As System.Timers.Timer

	Public Event CouldNotRelock As EventHandler(Of EventArgs)

	Public Sub New(ByVal objectType As LockObjectType, ByVal objectId As Integer, ByVal indentifier As String, ByVal validSeconds As Integer)
		Me.mObjectType = objectType
		Me.mObjectId = objectId
		Me.mValidSeconds = validSeconds
		Me.mIdentifier = indentifier
	End Sub

	Public ReadOnly Property LockingInfo As String
		Get
			Return Me.mLockingInfo
		End Get
	End Property

	Public Function Release() As Boolean
		If Me.mTimer IsNot Nothing Then
			Me.mTimer.Stop()
			' Stop does not wait for a running handler. Taking and freeing the timer's monitor
			' blocks until a renewal that holds it in TimerElapsed has finished, so no renewal
			' overlaps the delete.
			Monitor.Enter(Me.mTimer)
			Monitor.Exit(Me.mTimer)
		End If

		Using oSqlConnection = New SqlConnection(Database.CurrentDatabase)

			Try
				oSqlConnection.Open()
				Dim oSqlCommand = New SqlCommand("delete from locking where LockId=@LockId", oSqlConnection)
				oSqlCommand.Parameters.AddWithValue("LockId", Me.mLockId)
				oSqlCommand.ExecuteNonQuery()
				oSqlConnection.Close()
			Catch ex As Exception
				' A failed delete returns False, but the timer is already stopped, so the row
				' simply expires.
				Return False
			End Try
		End Using
		Return True

	End Function

	Private Sub ReLock(ByVal seconds As Integer)
		If Me.mTimer Is Nothing Then
			' The interval is a third of the valid period in milliseconds, so a 60-second lock
			' renews every 20000 ms. A repeated Lock reuses the existing timer.
			Me.mTimer = New Timers.Timer((seconds * 1000) / 3)
			Me.mTimer.AutoReset = True
			AddHandler Me.mTimer.Elapsed, AddressOf TimerElapsed
		Else
			Me.mTimer.Interval = (seconds * 1000) / 3
		End If
		Me.mTimer.Start()

	End Sub

	Private Sub TimerElapsed(sender As Object, e As ElapsedEventArgs)
		Dim oTimer = CType(sender, System.Timers.Timer)
		' Checking Enabled skips ticks that arrive after Stop. TryEnter skips a tick while an
		' earlier renewal or Release holds the monitor.
		If oTimer.Enabled Then
			If Monitor.TryEnter(sender) Then
				Try
					If Me.ReLock() <> LockResult.OK Then
						RaiseEvent CouldNotRelock(Me, New EventArgs())
					End If
				Catch ex As Exception
					RaiseEvent CouldNotRelock(Me, New EventArgs())
				Finally
					Monitor.Exit(sender)
				End Try
			End If
		End If
	End Sub

	Private Function ReLock() As LockResult

		Using oSqlConnection = New SqlConnection(Database.CurrentDatabase)
			Try
				oSqlConnection.Open()
			Catch ex As Exception
				Return LockResult.SqlConnectionProblem
			End Try

			Dim oSqlCommand = New SqlCommand("Update locking set LockedUntil=DATEADD(ss,@NoOfSeconds,getdate()) where LockId=@LockId", oSqlConnection)
			oSqlCommand.Parameters.AddWithValue("LockId", Me.mLockId)
			oSqlCommand.Parameters.AddWithValue("NoOfSeconds", Me.mValidSeconds + BufferInSeconds)
			' Zero updated rows means no row with this LockId remains, so the current holder's
			' identifier is read into LockingInfo instead.
			If oSqlCommand.ExecuteNonQuery() = 0 Then
				oSqlCommand.CommandText = "Select isnull(Identifier,'') from locking where OT=@OT and OID=@OID"
				oSqlCommand.Parameters.AddWithValue("OT", Me.mObjectType)
				oSqlCommand.Parameters.AddWithValue("OID", Me.mObjectId)
				Dim r = CStr(oSqlCommand.ExecuteScalar())
				Me.mLockingInfo = r
				oSqlConnection.Close()
				Return LockResult.AllreadyLocked
			End If
			oSqlConnection.Close()
			Me.mLockingInfo = Me.mIdentifier
			Return LockResult.OK
		End Using

	End Function

	Public Function Lock() As LockResult
		' Cleared first so that a connection failure leaves no stale owner information.
		Me.mLockingInfo = String.Empty

		Using oSqlConnection = New SqlConnection(Database.CurrentDatabase)
			Try
				oSqlConnection.Open()
			Catch ex As Exception
				Return LockResult.SqlConnectionProblem
			End Try

			' Deleting expired rows first stops a lapsed lock from blocking the insert below.
			Using oSqlCmd = New SqlCommand("delete from locking where OT=@OT and OID=@OID and LockedUntil<getdate()", oSqlConnection)
				oSqlCmd.Parameters.AddWithValue("OT", Me.mObjectType)
				oSqlCmd.Parameters.AddWithValue("OID", Me.mObjectId)
				oSqlCmd.ExecuteNonQuery()

				' The row is inserted only when none exists for the object, and xlock/holdlock
				' keep that check and the insert atomic against concurrent callers. The output
				' clause returns the new LockId, and when nothing is inserted ExecuteScalar yields
				' Nothing, which CInt turns into 0.
				oSqlCmd.CommandText = "Insert into Locking (OT, OID, Identifier, LockedUntil) output inserted.LockId select @OT, @OID, @Identifier, DATEADD(ss,@NoOfSeconds,getdate()) where not exists (select * from Locking with (xlock, holdlock) where OT=@OT and OID=@OID)"
				oSqlCmd.Parameters.AddWithValue("Identifier", Me.mIdentifier)
				oSqlCmd.Parameters.AddWithValue("NoOfSeconds", Me.mValidSeconds + BufferInSeconds)
				Dim newRecs = CInt(oSqlCmd.ExecuteScalar())
				If newRecs = 0 Then
					' Reuses the command, and its OT and OID parameters are still attached.
					oSqlCmd.CommandText = "Select isnull(Identifier,'') from locking where OT=@OT and OID=@OID"
					Dim r = CStr(oSqlCmd.ExecuteScalar())
					Me.mLockingInfo = r
					Return LockResult.AllreadyLocked
				End If
				Me.mLockId = newRecs
			End Using


		End Using
		' Renewal starts only after a row was actually inserted.
		ReLock(Me.mValidSeconds)
		Me.mLockingInfo = Me.mIdentifier
		Return LockResult.OK


	End Function


#Region "IDisposable Support"
	Private disposedValue As Boolean ' To detect redundant calls

	' IDisposable
	Protected Overridable Sub Dispose(disposing As Boolean)
		' Release runs only when disposing is True, which means from Dispose(), and at most once.
		If Not Me.disposedValue Then
			If disposing Then
				Release()
			End If

		End If
		Me.disposedValue = True
	End Sub


	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
		Dispose(True)
	End Sub
#End Region

End Class
