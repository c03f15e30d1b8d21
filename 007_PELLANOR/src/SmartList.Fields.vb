Imports System.ComponentModel

' The field part of SmartList (SmartList.vb holds the members). The declarations are those of the
' older copy SmartList.2.vb, which stays out of the build.
Partial Public Class SmartList(Of T)

    ''' <summary>
    ''' T's static GetList methods must match these signatures.
    ''' </summary>
    Delegate Function GetList(ByVal Filter As String) As List(Of T)
    Delegate Function GetListParent(ByVal Parent As ObjectBase) As List(Of T)

    Dim mGetListMethod As GetList
    Dim mGetListParentMethod As GetListParent

    Dim mTimer As Timers.Timer
    Private mTotal As Integer
    Private mCounter As Integer
    Private mStatusText As String
    Private mStatus As iStatus
    Private mStatusSyncLock As New Object

    Private mDeletedItems As System.ComponentModel.BindingList(Of T)

    Private mSpecificItemProperties As String
    Private mSpecificPropertyDescriptorCollection As PropertyDescriptorCollection
    Private mEditableLists As Dictionary(Of String, Integer)

    Dim mIsSorted As Boolean
    Dim mSorts As ListSortDescriptionCollection
    Dim mSortedColumn As PropertyDescriptor
    Private mSortDirection As ListSortDirection

    Dim mIsChanged As Boolean
    Dim mIsValid As Boolean = True

    Dim mCurrentFilters As List(Of FilterExpression)

    Private mOriginal As List(Of T)

    Private mALTALIOClassAttribute As ALTALIOClassAttribute

    Partial Private Class Comparer
        Private _direction As ListSortDirection
        Private _prop As PropertyDescriptor
    End Class

    Partial Private Class Comparer2
        Private mComparers As List(Of IComparer(Of T))
    End Class

    Partial Private Class ComparerNothing
        Private _direction As ListSortDirection
        Private _prop As PropertyDescriptor
    End Class

    Partial Public Class SmartListSortDescriptor
        Private mProp As String
        Private mSortDirection As ListSortDirection
    End Class
End Class
