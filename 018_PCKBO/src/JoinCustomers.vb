Imports System.ComponentModel
Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Slår sammen kunder som er registrert flere ganger. Brukeren legger kundene i listen (kundenummeret
''' henter kunden) og velger hvilken som skal beholdes; ordrer, fakturaer, fakturakunde-koblinger og
''' gyldige varegrupper flyttes til den, og de andre kundene slettes. Kontantkunden kan ikke slettes.
''' </summary>
Public Class JoinCustomers
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private mIndexToKeep As Integer = -1
    Public ReadOnly Property CustomersToJoin As New JoinCustomerList

    Public Sub New()
        AddHandler CustomersToJoin.ListChanged, Sub() Changed()
    End Sub

    ''' <summary>Raden i CustomersToJoin som beholdes (-1: ingen).</summary>
    Public Property IndexToKeep As Integer
        Get
            Return mIndexToKeep
        End Get
        Set(value As Integer)
            If value <> mIndexToKeep Then
                mIndexToKeep = value
                Changed()
            End If
        End Set
    End Property

    Private ReadOnly Property Joined As List(Of JoinCustomer)
        Get
            Return CustomersToJoin.Where(Function(j) j.Customer.ID > 0).ToList
        End Get
    End Property

    Private ReadOnly Property Kept As JoinCustomer
        Get
            If mIndexToKeep < 0 OrElse mIndexToKeep >= CustomersToJoin.Count Then Return Nothing
            Dim k = CustomersToJoin(mIndexToKeep)
            Return If(k.Customer.ID > 0, k, Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Minst to ulike kunder, en valgt å beholde, og ingen av de andre er en som ikke kan slettes.
    ''' </summary>
    Public ReadOnly Property CanJoin As Boolean
        Get
            Return Status = String.Empty
        End Get
    End Property

    ''' <summary>Hvorfor kundene ikke kan slås sammen ennå, eller tom tekst.</summary>
    Public ReadOnly Property Status As String
        Get
            Dim j = Joined
            If j.Select(Function(x) x.Customer.ID).Distinct.Count < 2 Then Return "Legg inn minst to kunder"
            Dim k = Kept
            If k Is Nothing Then Return "Velg kunden som skal beholdes"
            Dim blocked = j.FirstOrDefault(Function(x) x IsNot k AndAlso x.CannotRemove)
            If blocked IsNot Nothing Then Return String.Format("Kunde {0} kan ikke slettes", blocked.Customer.CustomerNo)
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Flytter alt fra de andre kundene til kunden som beholdes og sletter dem, i én transaksjon.
    ''' </summary>
    Public Function DoJoin() As Boolean
        If Not CanJoin Then Return False
        Dim keep = Kept.Customer.ID
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            dbc.Open()
            Using tr = dbc.BeginTransaction
                Try
                    For Each j In Joined.Where(Function(x) x.Customer.ID <> keep).Select(Function(x) x.Customer.ID).Distinct.ToList
                        For Each statement As String In {"update Orders set CustomerID=@Keep where CustomerID=@Old",
                                         "update Orders set InvoicedCustomerID=@Keep where InvoicedCustomerID=@Old",
                                         "update Invoices set CustomerID=@Keep where CustomerID=@Old",
                                         "update Customers set InvoiceCustomerID=@Keep where InvoiceCustomerID=@Old",
                                         "delete from ValidCustomerArticleGroup2s where CustomerID=@Old and ArticleGroup2ID in (select ArticleGroup2ID from ValidCustomerArticleGroup2s where CustomerID=@Keep)",
                                         "update ValidCustomerArticleGroup2s set CustomerID=@Keep where CustomerID=@Old",
                                         "delete from Customers where CustomerID=@Old"}
                            Using cmd As New SqlCommand(statement, dbc, tr)
                                cmd.Parameters.AddWithValue("Keep", keep)
                                cmd.Parameters.AddWithValue("Old", j)
                                cmd.ExecuteNonQuery()
                            End Using
                        Next
                    Next
                    tr.Commit()
                Catch
                    tr.Rollback()
                    Return False
                End Try
            End Using
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Monos databinding lytter bare på &lt;Egenskap&gt;Changed-hendelser, ikke på PropertyChanged
    ''' (skjermbildet binder CanJoin og Status).
    ''' </summary>
    Public Event CanJoinChanged As EventHandler
    Public Event StatusChanged As EventHandler

    Private Sub Changed()
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Empty))
        RaiseEvent CanJoinChanged(Me, EventArgs.Empty)
        RaiseEvent StatusChanged(Me, EventArgs.Empty)
    End Sub
End Class

''' <summary>
''' En kunde i listen over kunder som skal slås sammen. Kundenummeret henter kunden.
''' </summary>
Public Class JoinCustomer
    Implements INotifyPropertyChanged

    ''' <summary>Kunden er hentet eller byttet (listen forteller det videre, så status følger med).</summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        AddHandler Customer.IdChanged, Sub() RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Empty))
    End Sub

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Kunde", False, True)>
    Public ReadOnly Property Customer As New Customer

    ''' <summary>Kontantkunden kan ikke slettes ved sammenslåing.</summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Kan ikke slettes", True)>
    Public ReadOnly Property CannotRemove As Boolean
        Get
            Return Customer.ID > 0 AndAlso Customer.CustomerNo = New Setup().CashCustomer
        End Get
    End Property

    ''' <summary>Antall ordrer på kunden.</summary>
    Public ReadOnly Property Info As String
        Get
            If Customer.ID = 0 Then Return String.Empty
            Using dbc As New SqlConnection(Database.CurrentDatabase)
                Using cmd As New SqlCommand("select count(*) from Orders where CustomerID=@CustomerID", dbc)
                    cmd.Parameters.AddWithValue("CustomerID", Customer.ID)
                    dbc.Open()
                    Return CInt(cmd.ExecuteScalar) & " ordrer"
                End Using
            End Using
        End Get
    End Property

    Public ReadOnly Property Description As String
        Get
            If Customer.ID = 0 Then Return String.Empty
            Return String.Join(vbCrLf, {Customer.Name, Customer.MailingAddress, (Customer.MailingZip & " " & Customer.MailingCity).Trim, Customer.Telephone, Customer.Email}.Where(Function(s) Not String.IsNullOrEmpty(s)))
        End Get
    End Property
End Class

''' <summary>
''' Kundene som skal slås sammen. Listen beskriver kundens egenskaper som "Customer.CustomerNo" osv.
''' (PELLANOR sin utfolding av objektegenskaper), så rutenettet kan vise og sette dem.
''' </summary>
Public Class JoinCustomerList
    Inherits BindingList(Of JoinCustomer)
    Implements ITypedList

    Public Function GetItemProperties(ByVal listAccessors() As PropertyDescriptor) As PropertyDescriptorCollection Implements ITypedList.GetItemProperties
        Return ObjectBase.GetItemProperties(GetType(JoinCustomer))
    End Function

    Public Function GetListName(ByVal listAccessors() As PropertyDescriptor) As String Implements ITypedList.GetListName
        Return String.Empty
    End Function
End Class
