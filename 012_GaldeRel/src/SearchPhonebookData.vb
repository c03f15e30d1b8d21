''' <summary>
''' Holds one phonebook search result as bindable text fields plus an optional birthdate, and each
''' setter raises PropertyChanged so bound controls refresh. The constructor writes the private
''' fields directly, so no events fire during construction, and it turns any Nothing string into an
''' empty one. Later assignments through the properties store whatever they are given, Nothing
''' included.
''' </summary>
Public Class SearchPhonebookData
    Implements ComponentModel.INotifyPropertyChanged
    ''' <summary>
    ''' Nullable, so a result without a birthdate stays Nothing rather than taking a default date.
    ''' </summary>
    Private mBirthdate As Date?
    ''' <summary>
    ''' String fields start empty so that a skipped or Nothing constructor argument leaves ""
    ''' instead of Nothing.
    ''' </summary>
    Private mName As String = String.Empty
    ''' <summary>
    ''' The Pb fields back the Mailing properties and the unprefixed address fields back the
    ''' Visiting properties, so the constructor's PbAddress becomes MailingAddress and its Address
    ''' becomes VisitingAddress.
    ''' </summary>
    Private mPbAddress As String = String.Empty
    Private mPbZip As String = String.Empty
    Private mPbCity As String = String.Empty
    Private mAddress As String = String.Empty
    Private mZip As String = String.Empty
    Private mCity As String = String.Empty
    Private mPhone As String = String.Empty
    Private mPhone2 As String = String.Empty
    Private mFax As String = String.Empty
    Private mEmail As String = String.Empty
    Private mCompanyNo As String = String.Empty
    ''' <summary>
    ''' Arguments are positional, and the optional Birthdate and Phone2 come last rather than next
    ''' to their fields. A call with only the eleven required arguments therefore leaves Phone2
    ''' empty and Birthdate Nothing.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal PbAddress As String, ByVal PbZip As String, ByVal PbCity As String, ByVal Address As String, ByVal Zip As String, ByVal City As String, ByVal Phone As String, ByVal Fax As String, ByVal Email As String, ByVal CompanyNo As String, Optional Birthdate As Date? = Nothing, Optional Phone2 As String = Nothing)
        If Name IsNot Nothing Then
            mName = Name
        End If
        If PbAddress IsNot Nothing Then
            mPbAddress = PbAddress
        End If
        If PbZip IsNot Nothing Then
            mPbZip = PbZip
        End If
        If PbCity IsNot Nothing Then
            mPbCity = PbCity
        End If
        If Address IsNot Nothing Then
            mAddress = Address
        End If
        If Zip IsNot Nothing Then
            mZip = Zip
        End If
        If City IsNot Nothing Then
            mCity = City
        End If
        If Phone IsNot Nothing Then
            mPhone = Phone
        End If
        If Fax IsNot Nothing Then
            mFax = Fax
        End If
        If Email IsNot Nothing Then
            mEmail = Email
        End If
        If CompanyNo IsNot Nothing Then
            mCompanyNo = CompanyNo
        End If
        ' Phone2 defaults to Nothing, so omitting it falls through to the empty initial value.
        If Phone2 IsNot Nothing Then
            mPhone2 = Phone2
        End If
        ' Copied without a check, since Nothing is a valid value for the nullable date.
        mBirthdate = Birthdate
    End Sub
    Public Property Birthdate As Date?
        Get
            Return mBirthdate
        End Get
        Set(ByVal value As Date?)
            mBirthdate = value
            ' Raised on every assignment, even when the value is unchanged; the string must match
            ' the property name for bindings to pick it up.
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("Birthdate"))
        End Set
    End Property
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            mName = value
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("Name"))
        End Set
    End Property
    Public Property MailingAddress As String
        Get
            Return mPbAddress
        End Get
        Set(ByVal value As String)
            mPbAddress = value
            ' The event carries the public name MailingAddress, not the field name, because
            ' bindings match on property names.
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("MailingAddress"))
        End Set
    End Property
    Public Property MailingZip As String
        Get
            Return mPbZip
        End Get
        Set(ByVal value As String)
            mPbZip = value
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("MailingZip"))
        End Set
    End Property
    Public Property MailingCity As String
        Get
            Return mPbCity
        End Get
        Set(ByVal value As String)
            mPbCity = value
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("MailingCity"))
        End Set
    End Property
    ''' <summary>
    ''' The Visiting properties read and write the unprefixed address fields.
    ''' </summary>
    Public Property VisitingAddress As String
        Get
            Return mAddress
        End Get
        Set(ByVal value As String)
            mAddress = value
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("VisitingAddress"))
        End Set
    End Property
    Public Property VisitingZip As String
        Get
            Return mZip
        End Get
        Set(ByVal value As String)
            mZip = value
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("VisitingZip"))
        End Set
    End Property
    Public Property VisitingCity As String
        Get
            Return mCity
        End Get
        Set(ByVal value As String)
            mCity = value
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("VisitingCity"))
        End Set
    End Property
    Public Property Phone As String
        Get
            Return mPhone
        End Get
        Set(ByVal value As String)
            mPhone = value
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("Phone"))
        End Set
    End Property
    Public Property Phone2 As String
        Get
            Return mPhone2
        End Get
        Set(ByVal value As String)
            mPhone2 = value
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("Phone2"))
        End Set
    End Property
    Public Property Fax As String
        Get
            Return mFax
        End Get
        Set(ByVal value As String)
            mFax = value
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("Fax"))
        End Set
    End Property
    Public Property Email As String
        Get
            Return mEmail
        End Get
        Set(ByVal value As String)
            mEmail = value
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("Email"))
        End Set
    End Property
    Public Property CompanyNo As String
        Get
            Return mCompanyNo
        End Get
        Set(ByVal value As String)
            mCompanyNo = value
            ' Unlike the constructor, this setter keeps a Nothing value, so CompanyNo can return
            ' Nothing after construction.
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("CompanyNo"))
        End Set
    End Property

    ''' <summary>
    ''' Declared through Implements, so handlers attached via the interface receive the same events
    ''' the setters raise.
    ''' </summary>
    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged
End Class
