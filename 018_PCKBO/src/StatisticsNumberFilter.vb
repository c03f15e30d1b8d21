Imports System.ComponentModel
Imports System.Globalization
Imports PELLANOR

''' <summary>
''' En tallgrense på ordrelinjene i statistikken (Antall, Rabatt%, DG): uttrykket SqlName
''' sammenlignes med Value. SqlWhereString er tom så lenge verdien er tom eller ikke er et tall av
''' typen, og ellers f.eks. "orderlines.count>=5" (uten " and " foran).
''' </summary>
Public Class StatisticsNumberFilter
    Implements INotifyPropertyChanged

    Private mValueType As Type
    Private mName As String
    Private mSqlName As String
    Private mCompareOperator As CompareOperator
    Private mValue As String = String.Empty

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Monos databinding lytter bare på &lt;Egenskap&gt;Changed-hendelser, ikke på PropertyChanged
    ''' (tallfilterskjermbildet binder CompareOperator og Value, og Nullstill setter dem tilbake).
    ''' </summary>
    Public Event CompareOperatorChanged As EventHandler
    Public Event ValueChanged As EventHandler

    Public Sub New(ByVal ValueType As Type, ByVal Name As String, ByVal SqlName As String)
        mValueType = ValueType
        mName = Name
        mSqlName = SqlName
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return mName
        End Get
    End Property

    Public Property CompareOperator As CompareOperator
        Get
            Return mCompareOperator
        End Get
        Set(value As CompareOperator)
            If mCompareOperator <> value Then
                mCompareOperator = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("CompareOperator"))
                RaiseEvent CompareOperatorChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Public Property Value As String
        Get
            Return mValue
        End Get
        Set(value As String)
            If value Is Nothing Then value = String.Empty
            If mValue <> value Then
                mValue = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Value"))
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Verdien skrives med punktum som desimaltegn, så "12,5" blir 12.5 i SQL. Like, NotLike og
    ''' Fuzzy gjelder tekst og gir ingen grense på et tall.
    ''' </summary>
    Public ReadOnly Property SqlWhereString As String
        Get
            If mValue.Trim = String.Empty Then Return String.Empty
            Dim Number As Object
            Try
                Number = System.Convert.ChangeType(mValue.Trim, mValueType, CultureInfo.CurrentCulture)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is InvalidCastException
                Return String.Empty
            End Try
            Dim Op As String
            Select Case mCompareOperator
                Case CompareOperator.Equal : Op = "="
                Case CompareOperator.GreaterOrEqual : Op = ">="
                Case CompareOperator.LessOrEqual : Op = "<="
                Case CompareOperator.NotEqual : Op = "<>"
                Case CompareOperator.GreaterThan : Op = ">"
                Case CompareOperator.LessThan : Op = "<"
                Case Else : Return String.Empty
            End Select
            Return mSqlName & Op & System.Convert.ToString(Number, CultureInfo.InvariantCulture)
        End Get
    End Property
End Class
