' Turns one statistics grouping's choice into SQL. The choice is either a list of chosen items or
' a single From item. SqlWhereString builds an " and ..." condition from it, and SqlJoinString
' adds the join only when that condition exists. Any change to the list raises PropertyChanged for
' ListSpecified, so bound controls update. GetSearch offers the null item as a pickable choice.
Imports System.ComponentModel
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

<CLSCompliant(False)>
Public Class StatisticsFilter(Of T As IObjectBase)
  Implements INotifyPropertyChanged

  Private mJoin As String
  Private mSqlName As String
  Private mName As String
  Private mNullItem As T
  Private mFrom As IObjectBase
  Private mTo As IObjectBase

  Public Sub New(ByVal Name As String, ByVal SqlName As String)
    mSqlName = SqlName
    mName = Name
  End Sub

  ''' <summary>
  ''' NullItem is the item that stands for "no value"; choosing it filters on SqlName being null.
  ''' </summary>
  Public Sub New(ByVal Name As String, ByVal SqlName As String, Optional ByVal Join As String = Nothing, Optional ByVal NullItem As T = Nothing)
    mSqlName = SqlName
    mName = Name
    mJoin = Join
    mNullItem = NullItem
  End Sub

  Private WithEvents mList As SmartList(Of T)

  Public ReadOnly Property Name As String
    Get
      Return mName
    End Get
  End Property

  Public ReadOnly Property SqlName As String
    Get
      Return mSqlName
    End Get
  End Property

  Public ReadOnly Property From As IObjectBase
    Get
      If mFrom Is Nothing Then
        ' Created on first read, so T must be creatable by Activator without arguments.
        mFrom = Activator.CreateInstance(Of T)()
      End If
      Return mFrom
    End Get
  End Property

  Public ReadOnly Property List As SmartList(Of T)
    Get
      If mList Is Nothing Then
        mList = New SmartList(Of T)
      End If
      Return mList
    End Get
  End Property


  Public ReadOnly Property SqlJoinString As String
    Get
      ' An unused filter adds no join, so it cannot affect the query's rows.
      If SqlWhereString <> String.Empty Then
        Return mJoin
      Else
        Return Nothing
      End If
    End Get
  End Property

  Public ReadOnly Property SqlWhereString As String
    Get
      If mList IsNot Nothing AndAlso mList.Count > 0 Then
        ' PCKEnum items are written by their Value, all other items by their ID.
        If GetType(T).IsGenericType AndAlso GetType(T).GetGenericTypeDefinition Is GetType(PCKEnum(Of )) Then
          Dim _Value As String = CObj(mList(0)).Value
          For I As Integer = 1 To mList.Count - 1
            _Value &= "," & CObj(mList(I)).Value
          Next
          Return " and " & mSqlName & " in (" & _Value & ")"
        Else
          ' Items with ID 0 stand for null: IDs 0, 5 and 7 give " and (SqlName in (5,7) or SqlName
          ' is null)", and only ID 0 gives " and SqlName is null".
          Dim S As New List(Of String)
          Dim _HasNull As Boolean = False
          For I As Integer = 0 To mList.Count - 1
            If mList(I).ID = 0 Then
              _HasNull = True
            Else
              S.Add(mList(I).ID)
            End If
          Next
          If S.Count > 0 Then
            If _HasNull Then
              Return " and (" & mSqlName & " in (" & Join(S.ToArray, ",") & ") or " & mSqlName & " is null)"
            Else
              Return " and " & mSqlName & " in (" & Join(S.ToArray, ",") & ")"
            End If
          Else
            Return " and " & mSqlName & " is null"
          End If
        End If
      ElseIf From.ID > 0 Then
        If GetType(T).IsGenericType AndAlso GetType(T).GetGenericTypeDefinition Is GetType(PCKEnum(Of )) Then
          Return " and " & mSqlName & "=" & CObj(mFrom).value
        Else
          Return " and " & mSqlName & "=" & mFrom.ID
        End If
      ElseIf mNullItem IsNot Nothing AndAlso From.ToString = mNullItem.ToString Then
        Return " and " & mSqlName & " is null"
      Else
        Return String.Empty
      End If
    End Get
  End Property

  Public ReadOnly Property ListSpecified As Boolean
    Get
      ' The count converts to Boolean, so any nonzero count is True; reading List also creates it.
      If List.Count Then
        Return True
      Else
        Return False
      End If
    End Get
  End Property

  Public Function GetSearch() As SmartSearch(Of T)
    Dim _SmartSearch As New SmartSearch(Of T)
    If mNullItem IsNot Nothing Then
      ' The null item is put in the search's item list so the user can choose it.
      _SmartSearch.ItemList = New SmartList(Of T)(True)
      _SmartSearch.ItemList.Add(mNullItem)
    End If
    Return _SmartSearch
  End Function

  Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

  Private Sub mList_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles mList.ListChanged
    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ListSpecified"))
  End Sub

End Class
