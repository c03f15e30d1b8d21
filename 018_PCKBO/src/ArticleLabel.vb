Imports System.ComponentModel
Imports PELLANOR

''' <summary>
''' Etiketter for én vare (eventuelt én farge/størrelse): hvor mange som skal skrives ut, og
''' ordren/linjen etiketten hører til ("#externaldata." i oppsettet).
''' </summary>
Public Class ArticleLabel
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The label's own Article instance, never replaced. The constructors copy only the ID of the
    ''' given article into it.
    ''' </summary>
    Private ReadOnly mArticle As New Article
    Private mSizeColor As SizeColor
    ''' <summary>
    ''' A new label prints one copy unless a count is given.
    ''' </summary>
    Private mCount As Integer = 1
    Private mSuggestStock As Boolean

    Public Sub New()
        ' Every other constructor runs this one first, so the internal article is always flagged
        ' with SetDenyCreate(True).
        mArticle.SetDenyCreate(True)
    End Sub

    Public Sub New(ByVal Article As Article, ByVal Count As Integer)
        Me.New(Article, Count, Nothing)
    End Sub

    Public Sub New(ByVal Article As Article, ByVal Count As Integer, ByVal ExternalData As Object)
        Me.New()
        ' A Nothing article leaves the internal article at its default ID.
        If Article IsNot Nothing Then mArticle.ID = Article.ID
        mCount = Count
        Me.ExternalData = ExternalData
    End Sub

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Vare", True)>
    Public ReadOnly Property Article As Article
        Get
            Return mArticle
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 150, "Farge/størrelse", True)>
    Public ReadOnly Property SizeColor As SizeColor
        Get
            Return mSizeColor
        End Get
    End Property

    Public Sub SetSizeColor(ByVal SizeColor As SizeColor)
        mSizeColor = SizeColor
        ' When SuggestStock is on, the count is recomputed from the new color and size first. Its
        ' Count event is therefore raised before the SizeColor event.
        If mSuggestStock Then SuggestCount()
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SizeColor"))
    End Sub

    <PCKAttribute(PropertyType.Native, "0", 60, "Antall")>
    Public Property Count As Integer
        Get
            Return mCount
        End Get
        Set(value As Integer)
            ' Assigning the current value raises no event.
            If value <> mCount Then
                mCount = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Count"))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Foreslå saldoen (på fargen/størrelsen) som antall etiketter; negativ saldo gir 0.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Saldo som antall")>
    Public Property SuggestStock As Boolean
        Get
            Return mSuggestStock
        End Get
        Set(value As Boolean)
            If value <> mSuggestStock Then
                mSuggestStock = value
                ' Turning the option on fills the count at once. Turning it off leaves the last
                ' suggested count in place.
                If value Then SuggestCount()
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SuggestStock"))
            End If
        End Set
    End Property

    Private Sub SuggestCount()
        ' Stock is taken from the chosen color and size, or from the whole article when none is
        ' chosen. It is floored and clamped at zero: 3.7 gives 3 labels and -2 gives 0. The result
        ' goes through Count, so a change raises the Count event.
        Dim stock = If(mSizeColor Is Nothing, mArticle.Stock, mSizeColor.Stock)
        Count = CInt(Math.Max(Math.Floor(stock), 0))
    End Sub

    ''' <summary>
    ''' Ordren eller linjen etiketten skrives for (Nothing for vanlige vareetiketter).
    ''' </summary>
    <Browsable(False)>
    Public Property ExternalData As Object

    ''' <summary>
    ''' Første strekkode på fargen/størrelsen, ellers på varen.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 120, "Strekkode", True)>
    Public ReadOnly Property EanNo As String
        Get
            ' Falls back to the article's first barcode when no color and size is chosen or the
            ' chosen one has no barcodes.
            If mSizeColor IsNot Nothing AndAlso mSizeColor.EanNos.Count > 0 Then Return mSizeColor.EanNos(0).EanNo
            Return mArticle.FirstEanNo
        End Get
    End Property

    ''' <summary>
    ''' Varenavnet med farge og størrelse.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 200, "Beskrivelse", True)>
    Public ReadOnly Property Description As String
        Get
            If mSizeColor Is Nothing Then Return mArticle.Name
            ' For example, name "Jakke", color "Rød" and size "M" give "Jakke Rød M".
            Return mArticle.Name & " " & mSizeColor.Color.Name & " " & mSizeColor.Size.Name
        End Get
    End Property
End Class
