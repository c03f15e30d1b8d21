' Holds one shared ID-to-object map per type T; FillCache replaces its contents and GetID reads
' from it.
#Region " Imports "
Imports System.Collections.Concurrent
#End Region

Public Class Cache(Of T)
	Private Shared mItems As ConcurrentDictionary(Of Integer, T) = New ConcurrentDictionary(Of Integer, T)()

	Public Shared Function GetID(ByVal value As Integer) As T
		Dim cached As T

		If mItems.TryGetValue(value, cached) Then
			Return cached
		Else
			' On a miss, builds a new T through its Integer constructor without caching it.
			Return CType(Activator.CreateInstance(GetType(T), value), T)
		End If
	End Function

	Public Shared Function IsDefined() As Boolean
		Return (mItems.Count > 0)
	End Function

	Public Shared Sub FillCache(ByVal value As SmartList(Of T))
		mItems.Clear()
		For Each bo As IObjectBase In value
			' Elements must implement IObjectBase; for duplicate IDs, TryAdd keeps the first.
			mItems.TryAdd(bo.ID, CType(bo, T))
		Next
	End Sub

	Public Shared Sub ClearCache()
		mItems.Clear()
	End Sub

	Public Shared Function GetItems() As ICollection(Of T)
		Return (mItems.Values)
	End Function
End Class
