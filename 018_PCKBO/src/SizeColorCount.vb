Imports System.ComponentModel
Imports PELLANOR

''' <summary>
''' Et antall for en farge/størrelse, når flere farger/størrelser velges på en gang (listevisningen
''' i fargevalget).
''' </summary>
Public Class SizeColorCount
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The SizeColor is fixed at construction and cannot be replaced.
    ''' </summary>
    Private ReadOnly mSizeColor As SizeColor
    Private mCount As Decimal

    Public Sub New(ByVal SizeColor As SizeColor)
        mSizeColor = SizeColor
    End Sub

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Farge/størrelse", True)>
    Public ReadOnly Property SizeColor As SizeColor
        Get
            Return mSizeColor
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 70, "Disponibelt", True)>
    Public ReadOnly Property AvailableStock As Decimal
        Get
            ' This delegates to SizeColor.AvailableStock, so every read runs a fresh stock query
            ' instead of returning a stored number.
            Return mSizeColor.AvailableStock
        End Get
    End Property

    ''' <summary>
    ''' The count belongs only to this selection object and is never written to the database here.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "0.###", 60, "Antall")>
    Public Property Count As Decimal
        Get
            Return mCount
        End Get
        Set(value As Decimal)
            ' The event is raised only when the value actually differs. Setting 2 twice in a row
            ' raises it once.
            If value <> mCount Then
                mCount = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Count"))
            End If
        End Set
    End Property
End Class
