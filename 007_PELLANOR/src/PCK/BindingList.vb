Imports System.ComponentModel

Namespace PCK

    ''' <summary>
    ''' BindingList som holder rede på raden som er under AddNew (mAddNewPos), og som har
    ''' forelder (mParent) og filteret listen ble lastet med (Filt). Basis for SmartList.
    ''' Het ALTALIO.BindingList i eldre kode.
    ''' </summary>
    Public Class BindingList(Of T)
        Inherits System.ComponentModel.BindingList(Of T)
        Implements IBindingList

        ''' <summary>Posisjonen til objektet som er lagt til med AddNew og ennå ikke avsluttet; -1 ellers.</summary>
        Protected mAddNewPos As Integer = -1
        ''' <summary>Forelderen til objektene i listen, eller Nothing.</summary>
        Protected mParent As IObjectBase
        Private mFilt As String

        ''' <summary>Filteret listen sist ble lastet med.</summary>
        Public Property Filt As String
            Get
                Return mFilt
            End Get
            Set(value As String)
                mFilt = value
            End Set
        End Property

        Public Shadows Function AddNew() As T
            Dim NewItem As Object = AddNewCore()
            mAddNewPos = If(NewItem IsNot Nothing, IndexOf(CType(NewItem, T)), -1)
            Return CType(NewItem, T)
        End Function

        Private Function IBindingList_AddNew() As Object Implements IBindingList.AddNew
            Return AddNew()
        End Function

        Public Overrides Sub CancelNew(itemIndex As Integer)
            If mAddNewPos >= 0 AndAlso mAddNewPos = itemIndex Then
                RemoveItem(itemIndex)
                mAddNewPos = -1
            End If
        End Sub

        Public Overrides Sub EndNew(itemIndex As Integer)
            If mAddNewPos >= 0 AndAlso mAddNewPos = itemIndex Then
                mAddNewPos = -1
            End If
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            EndNew(mAddNewPos)
            MyBase.InsertItem(index, item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            EndNew(mAddNewPos)
            MyBase.RemoveItem(index)
        End Sub

        ''' <summary>Sender ListChanged, om RaiseListChangedEvents er på.</summary>
        Protected Sub FireListChanged(ByVal type As ListChangedType, ByVal index As Integer)
            If RaiseListChangedEvents Then
                OnListChanged(New ListChangedEventArgs(type, index))
            End If
        End Sub
    End Class

End Namespace
