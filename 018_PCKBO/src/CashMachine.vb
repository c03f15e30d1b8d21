Imports System.ComponentModel

''' <summary>
''' Kontantautomaten (betalingsautomat for sedler og mynt) ved kassen. Init kobler til automaten
''' av typen som er valgt i programinnstillingene; uten driver for typen svarer Init False med
''' årsaken i Message, og automaten er ikke operativ.
''' </summary>
Public Class CashMachine
    Implements INotifyPropertyChanged

    Public Enum CashMachineTypeEnum
        None = 0
        SafePay = 1
    End Enum

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Meldes når automaten har en feil; e.Cancel avbryter operasjonen når e.CanCancel er sann.
    ''' </summary>
    Public Event ErrorMessage(ByVal sender As Object, ByVal e As ErrorMessageEventArgs)

    Private mMessage As String = String.Empty
    Private mInsertedCash As Decimal
    Private mPartlyDispensed As Integer

    ''' <summary>
    ''' Siste melding fra automaten (eller årsaken til at en operasjon ikke ble gjort).
    ''' </summary>
    Public ReadOnly Property Message As String
        Get
            Return mMessage
        End Get
    End Property

    ''' <summary>
    ''' Sann når automaten er startet og kan ta imot og gi ut penger.
    ''' </summary>
    Public ReadOnly Property Operational As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Beløpet kunden har satt inn i den pågående betalingen.
    ''' </summary>
    Public ReadOnly Property InsertedCash As Decimal
        Get
            Return mInsertedCash
        End Get
    End Property

    ''' <summary>
    ''' Det som ble gitt ut da siste utbetaling bare delvis lyktes.
    ''' </summary>
    Public ReadOnly Property PartlyDispensed As Integer
        Get
            Return mPartlyDispensed
        End Get
    End Property

    Public Function Init(ByVal type As Integer, ByVal connectionString As String) As Boolean
        Return NoDriver()
    End Function

    Public Function Login(ByVal employeeId As Integer, ByVal tillId As Integer, ByVal employeeName As String) As Boolean
        Return NoDriver()
    End Function

    Public Function Logout() As Boolean
        Return NoDriver()
    End Function

    ''' <summary>
    ''' Tar imot (positivt beløp) eller gir ut (negativt beløp) penger. Returnerer det som gjenstår;
    ''' et negativt svar er en feil fra automaten.
    ''' </summary>
    Public Function Deposit(ByVal amount As Decimal, ByVal orderId As Integer) As Decimal
        NoDriver()
        Return -1
    End Function

    ''' <summary>
    ''' Veksler det kunden har satt inn. Returnerer det som ikke ble gitt ut; negativt ved feil.
    ''' </summary>
    Public Function Change() As Decimal
        NoDriver()
        Return -1
    End Function

    Public Function Refill() As Boolean
        Return NoDriver()
    End Function

    Public Function OpenCover() As Boolean
        Return NoDriver()
    End Function

    ''' <summary>
    ''' Gir tilbake det kunden har satt inn i den pågående betalingen.
    ''' </summary>
    Public Sub Regret()
        NoDriver()
    End Sub

    Public Sub Close()
    End Sub

    Private Function NoDriver() As Boolean
        mMessage = "Driver for betalingsautomat mangler."
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Message"))
        Return False
    End Function
End Class

''' <summary>
''' En feilmelding fra en enhet; Cancel settes av mottakeren når CanCancel er sann.
''' </summary>
Public Class ErrorMessageEventArgs
    Inherits EventArgs

    Public Sub New(ByVal message As String, ByVal canCancel As Boolean)
        Me.Message = message
        Me.CanCancel = canCancel
    End Sub

    Public ReadOnly Property Message As String
    Public ReadOnly Property CanCancel As Boolean
    Public Property Cancel As Boolean
End Class
