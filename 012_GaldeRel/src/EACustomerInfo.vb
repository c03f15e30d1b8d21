' Holds one customer with a chosen new-address option, a reason text, a postal address split into
' street, zip and city, and a flag for updating the customer. Only the three address setters raise
' PropertyChanged, so a binding sees their edits at once and reads the others as last set.
Imports PCKBO


Public Class EACustomerInfo
    Implements System.ComponentModel.INotifyPropertyChanged
    Private mCustomer As Customer
    Private mEANewAddress As EANewAddressEnum
    Private mReason As String
    Private mAddress As String
    Private mZip As String
    Private mCity As String
    Private mUpdateCustomer As Boolean
    ''' <summary>
    ''' Setting this raises no PropertyChanged, so a bound view shows a new value only when it next
    ''' reads it.
    ''' </summary>
    Public Property EaNewAddress() As EANewAddressEnum
        Get
            Return mEANewAddress
        End Get
        Set(value As EANewAddressEnum)
            mEANewAddress = value
        End Set
    End Property

    Public Property Customer() As Customer
        Get
            Return mCustomer
        End Get
        Set(value As Customer)
            mCustomer = value
        End Set
    End Property
    Public Property Reason() As String
        Get
            Return mReason
        End Get
        Set(value As String)
            mReason = value
        End Set
    End Property
    Public Property Address() As String
        Get
            Return mAddress
        End Get
        Set(value As String)
            mAddress = value
            ' The event name must match the property name exactly, or a binding on Address will
            ' not refresh.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Address"))
        End Set
    End Property
    Public Property Zip() As String
        Get
            Return mZip
        End Get
        Set(value As String)
            mZip = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Zip"))
        End Set
    End Property
    Public Property City() As String
        Get
            Return mCity
        End Get
        Set(value As String)
            mCity = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("City"))
        End Set
    End Property
    Public Property UpdateCustomer() As Boolean
        Get
            Return mUpdateCustomer
        End Get
        Set(value As Boolean)
            mUpdateCustomer = value
        End Set
    End Property

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so the setters work without a listener.
    ''' </summary>
    Public Event PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
End Class
