Imports System.ComponentModel
Imports PELLANOR

''' <summary>
''' En varetelling: en bestilling med OrderType 1 der linjenes antall er det som er telt på
''' lageret (LocationID). Når tellingen føres, får hver linje en mottakslinje med differansen mot
''' saldoen, så saldoen blir det som er telt.
''' </summary>
<PCKClass("ID,OrderDate,Employee,AllRecieved", "ID", "Varetelling", "Varetellinger")>
Public Class StockOrder
    Inherits PurchaseOrder

    Private mError As String = String.Empty
    Private mNoErrorOnSerialNumbers As Boolean

    Public Sub New()
        MyBase.New()
        mOrderType = 1
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' Ikke feil på varer med serienummer (tellingen tar ikke serienumrene).
    ''' </summary>
    Public Property NoErrorOnSerialNumbers As Boolean
        Get
            Return mNoErrorOnSerialNumbers
        End Get
        Set(value As Boolean)
            mNoErrorOnSerialNumbers = value
            Validate()
        End Set
    End Property

    Public ReadOnly Property [Error] As String
        Get
            Return mError
        End Get
    End Property

    Public Sub AddOrderLine(ByVal ArticleNo As String)
        AddOrderLine(ArticleNo, 0)
    End Sub

    ''' <summary>
    ''' Telt antall av en vare (farge/størrelse velges med ChooseSizeColor).
    ''' </summary>
    Public Sub AddOrderLine(ByVal ArticleNo As String, ByVal Count As Decimal)
        Dim line As New PurchaseOrderLine(Me)
        line.ArticleNo = ArticleNo
        line.SetLocationID(LocationID)
        line.Count = Count
        OrderLines.Add(line)
        Validate()
    End Sub

    Private Sub Validate()
        mError = String.Empty
        For Each l In OrderLines
            If l.Article.ID = 0 Then
                mError = "En linje mangler vare"
            ElseIf Not mNoErrorOnSerialNumbers AndAlso l.Article.SerialNumbers = Article.SerialNumbersEnum.UseSerialNumbers Then
                mError = "Varen " & l.ArticleNo & " har serienummer"
            End If
        Next
        SetIsValid(mError = String.Empty)
    End Sub

    ''' <summary>
    ''' Fører tellingen: saldoen på lageret settes til det som er telt.
    ''' </summary>
    Public Sub Post()
        If AllRecieved Then Throw New WarningException("Tellingen er allerede ført")
        If mID = 0 OrElse IsChanged Then Save()
        Dim now As Date = Date.Now
        For Each line In OrderLines
            Dim difference = line.Count - line.Article.GetStock(line.LocationID, line.SizeColorID)
            If difference <> 0 Then
                Dim adjustment As New PurchaseOrderLine(Me)
                adjustment.SetAdjustment(line, difference, now)
                adjustment.Save()
            End If
        Next
        SetAllRecieved()
        Save()
    End Sub
End Class
