''' <summary>
''' Turns one customer search hit, given as raw strings that may be Nothing, into display-ready
''' fields. The constructor replaces Nothing with empty strings, joins the name and street parts,
''' expands a one-letter source code and parses a birth date. The read-only properties then choose
''' between PO-box and street fields, so a record with a PO box gives the box as its mailing address
''' and the street as its visiting address. Phone and fax numbers are wrapped in PhoneNo objects
''' tagged with a PhoneTypeEnum value, and that value picks the suffix letter that PhoneNoAndType
''' appends. All state is set in the constructor, except the phone and fax lists, which callers can
''' change through the list references the properties return.
''' </summary>
Public Class SearchCustomerDataResult

    ''' <summary>
    ''' Stays Nothing when no birth date is given or when the text does not parse.
    ''' </summary>
    Private mBirthDate As Date?
    Private mSource As String = String.Empty
    Private mName As String = String.Empty
    ''' <summary>
    ''' Holds the value already prefixed with "Pb "; any non-empty value switches the mailing
    ''' properties to the PO-box fields.
    ''' </summary>
    Private mPbAddress As String = String.Empty
    Private mPbZip As String = String.Empty
    Private mPbCity As String = String.Empty
    ''' <summary>
    ''' Street, house number and entrance, joined by single spaces.
    ''' </summary>
    Private mAddress As String = String.Empty
    Private mZip As String = String.Empty
    Private mCity As String = String.Empty
    ''' <summary>
    ''' The constructor adds at most one entry to each list; further entries can only come from
    ''' callers adding to the list.
    ''' </summary>
    Private mPhone As New List(Of PhoneNo)
    Private mFax As New List(Of PhoneNo)
    Private mEmail As String = String.Empty
    Private mCompanyNo As String = String.Empty
    Private mSublisting As String = String.Empty

    ''' <summary>
    ''' Any argument may be Nothing, and each string field then stays empty, so no string getter
    ''' returns Nothing. PhoneType applies only to Phone, because fax entries are always tagged
    ''' Telefax.
    ''' </summary>
    Public Sub New(ByVal Source As String, _
                   ByVal LastName As String, _
                   ByVal FirstName As String, _
                   ByVal PbAddress As String, _
                   ByVal PbZip As String, _
                   ByVal PbCity As String, _
                   ByVal Address As String, _
                   ByVal HouseNo As String, _
                   ByVal Entrance As String, _
                   ByVal Zip As String, _
                   ByVal City As String, _
                   ByVal Phone As String, _
                   ByVal Fax As String, _
                   ByVal Email As String, _
                   ByVal CompanyNo As String, _
                   ByVal BirthDate As String, _
                   ByVal Sublisting As String, _
                   ByVal PhoneType As PhoneTypeEnum)

        Dim Temp As Date
        ' Only a four-digit year, a two-digit month and a two-digit day separated by hyphens
        ' parse, read with the invariant culture; any other format or an impossible date leaves
        ' mBirthDate Nothing and raises no error.
        If BirthDate IsNot Nothing AndAlso _
           Date.TryParseExact(BirthDate, _
                              "yyyy-MM-dd", _
                              System.Globalization.DateTimeFormatInfo.InvariantInfo, _
                              Globalization.DateTimeStyles.None, _
                              Temp) Then
            mBirthDate = Temp
        End If

        ' A known code is replaced by its label; any other code is kept as given, so "X" stays
        ' "X".
        If Source IsNot Nothing Then
            Select Case Source
                Case "G"
                    mSource = "Gule sider"
                Case "N"
                    mSource = "Nummerserie"
                Case "P"
                    mSource = "Person"
                Case "F"
                    mSource = "Foretaksregisteret"
                Case Else
                    mSource = Source
            End Select
        End If
        ' First name and last name are joined by one space: "Ann" and "Lee" give "Ann Lee", while
        ' an empty or missing first name gives "Lee" alone.
        If FirstName IsNot Nothing Then
            mName = FirstName
        End If
        If LastName IsNot Nothing Then
            If mName <> String.Empty Then
                mName &= " " & LastName
            Else
                mName = LastName
            End If
        End If

        ' Even an empty PbAddress becomes "Pb ", which is non-empty, so it still switches the
        ' mailing properties to the PO-box fields.
        If PbAddress IsNot Nothing Then
            mPbAddress = "Pb " & PbAddress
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
        If HouseNo IsNot Nothing Then
            mAddress &= " " & HouseNo
        End If
        If Entrance IsNot Nothing Then
            mAddress &= " " & Entrance
        End If
        If Zip IsNot Nothing Then
            mZip = Zip
        End If
        If City IsNot Nothing Then
            mCity = City
        End If

        ' Uses IsNullOrEmpty, unlike the other fields, so an empty number adds no entry and
        ' FirstPhone returns an empty string.
        If Not String.IsNullOrEmpty(Phone) Then
            mPhone.Add(New PhoneNo(PhoneType, Phone))
        End If
        If Not String.IsNullOrEmpty(Fax) Then
            mFax.Add(New PhoneNo(PhoneTypeEnum.Telefax, Fax))
        End If
        If Email IsNot Nothing Then
            mEmail = Email
        End If
        If CompanyNo IsNot Nothing Then
            mCompanyNo = CompanyNo
        End If
        If Sublisting IsNot Nothing Then
            mSublisting = Sublisting
        End If
    End Sub

    Public ReadOnly Property Sublisting() As String
        Get
            Return mSublisting
        End Get
    End Property
    Public ReadOnly Property BirthDate() As Date?
        Get
            Return mBirthDate
        End Get
    End Property
    Public ReadOnly Property Source() As String
        Get
            Return mSource
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property
    ''' <summary>
    ''' With a PO box, the box is the mailing address; otherwise the street address serves as the
    ''' mailing address.
    ''' </summary>
    Public ReadOnly Property MailingAddress() As String
        Get
            If mPbAddress <> String.Empty Then
                Return mPbAddress
            Else
                Return mAddress
            End If
        End Get
    End Property
    Public ReadOnly Property MailingZip() As String
        Get
            If mPbAddress <> String.Empty Then
                Return mPbZip
            Else
                Return mZip
            End If
        End Get
    End Property
    Public ReadOnly Property MailingCity() As String
        Get
            If mPbAddress <> String.Empty Then
                Return mPbCity
            Else
                Return mCity
            End If
        End Get
    End Property
    ''' <summary>
    ''' The street address is reported as a visiting address only when a PO box has taken the
    ''' mailing role; otherwise it appears only as the mailing address.
    ''' </summary>
    Public ReadOnly Property VisitingAddress() As String
        Get
            If mPbAddress <> String.Empty Then
                Return mAddress
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property VisitingZip() As String
        Get
            If mPbZip <> String.Empty Then
                Return mZip
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property VisitingCity() As String
        Get
            If mPbCity <> String.Empty Then
                Return mCity
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Phone() As List(Of PhoneNo)
        Get
            Return mPhone
        End Get
    End Property

    Public ReadOnly Property Fax() As List(Of PhoneNo)
        Get
            Return mFax
        End Get
    End Property
    ''' <summary>
    ''' Reads the list by position, so the result follows the list's insertion order.
    ''' </summary>
    Public ReadOnly Property FirstPhone() As String
        Get
            If Phone.Count > 0 Then
                Return Phone(0).PhoneNo
            Else
                Return String.Empty
            End If
        End Get
    End Property
    ''' <summary>
    ''' Non-empty only when a caller has added a second entry to the Phone list.
    ''' </summary>
    Public ReadOnly Property SecondPhone() As String
        Get
            If Phone.Count > 1 Then
                Return Phone(1).PhoneNo
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property FirstFax() As String
        Get
            If Fax.Count > 0 Then
                Return Fax(0).PhoneNo
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Email() As String
        Get
            Return mEmail
        End Get
    End Property
    Public ReadOnly Property CompanyNo() As String
        Get
            Return mCompanyNo
        End Get
    End Property

    ''' <summary>
    ''' A linear scan with exact string equality and no normalisation, so "22 33 44 55" does not
    ''' match "22334455".
    ''' </summary>
    Public Function ContainsPhoneNo(ByVal PhoneNo As String) As Boolean
        For Each pno As PhoneNo In Phone
            If pno.PhoneNo = PhoneNo Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Also requires the Telefax tag; the constructor always sets it, so this check only rejects
    ''' entries that callers added with another type.
    ''' </summary>
    Public Function ContainsFaxNo(ByVal FaxNo As String) As Boolean
        For Each pno As PhoneNo In Fax
            If pno.PhoneType = PhoneTypeEnum.Telefax AndAlso pno.PhoneNo = FaxNo Then
                Return True
            End If
        Next
        Return False
    End Function
End Class

''' <summary>
''' A mutable pair of a number and its type; both properties can be reassigned after construction.
''' </summary>
Public Class PhoneNo
    Private _PhoneType As PhoneTypeEnum
    Private _PhoneNo As String
    Public Sub New(ByVal phoneTypeValue As PhoneTypeEnum, _
                   ByVal phoneNoValue As String)
        PhoneType = phoneTypeValue
        Me.PhoneNo = phoneNoValue
    End Sub
    Public Property PhoneType() As PhoneTypeEnum
        Get
            Return _PhoneType
        End Get
        Set(ByVal value As PhoneTypeEnum)
            _PhoneType = value
        End Set
    End Property
    Public Property PhoneNo() As String
        Get
            Return _PhoneNo
        End Get
        Set(ByVal value As String)
            _PhoneNo = value
        End Set
    End Property

    ''' <summary>
    ''' Appends one letter for the type, so a MobilePhone entry "123" gives "123 (M)"; Telephone and
    ''' any value not listed fall to "(T)".
    ''' </summary>
    Public ReadOnly Property PhoneNoAndType() As String
        Get
            Select Case Me.PhoneType
                Case PhoneTypeEnum.MobilePhone : Return String.Format("{0} (M)", PhoneNo)
                Case PhoneTypeEnum.Switchboard : Return String.Format("{0} (S)", PhoneNo)
                Case PhoneTypeEnum.Telefax : Return String.Format("{0} (F)", PhoneNo)
                Case PhoneTypeEnum.TextTelephone : Return String.Format("{0} (X)", PhoneNo)
                Case Else : Return String.Format("{0} (T)", PhoneNo)
            End Select
        End Get
    End Property

End Class
''' <summary>
''' Telephone is the first member and so has the value 0, which means an unset PhoneTypeEnum
''' displays with "(T)".
''' </summary>
Public Enum PhoneTypeEnum
    Telephone
    MobilePhone
    Switchboard
    Telefax
    TextTelephone
End Enum
