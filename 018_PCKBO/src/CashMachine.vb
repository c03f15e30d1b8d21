Imports System.ComponentModel

''' <summary>
''' Kontantautomaten (betalingsautomat for sedler og mynt) ved kassen. Init kobler til automaten
''' av typen som er valgt i programinnstillingene; uten driver for typen svarer Init False med
''' årsaken i Message, og automaten er ikke operativ. SafePay nås over nettverket på adressen i
''' CashMachineConString ("vert:port"): én tekstlinje per forespørsel og svar ("OK ..." eller
''' "ERR tilgode tekst"), og automaten melder "INSERTED beløp" når innsatte penger endres.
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

    Private Shared ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Private mMessage As String = String.Empty
    Private mInsertedCash As Decimal
    Private mPartlyDispensed As Integer
    Private mClient As Net.Sockets.TcpClient
    Private mWriter As IO.StreamWriter
    Private ReadOnly mAnswers As New Concurrent.BlockingCollection(Of String)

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
            Return mWriter IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return mClient IsNot Nothing AndAlso mClient.Connected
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
    ''' Det kunden fortsatt har til gode når en utbetaling stoppet med feil (negativt: gitt ut for mye).
    ''' </summary>
    Public ReadOnly Property PartlyDispensed As Integer
        Get
            Return mPartlyDispensed
        End Get
    End Property

    Public Function Init(ByVal type As Integer, ByVal connectionString As String) As Boolean
        If type <> CashMachineTypeEnum.SafePay Then Return NoDriver()
        Dim address = If(connectionString, String.Empty).Split(":"c)
        Dim port As Integer
        If address.Length <> 2 OrElse Not Integer.TryParse(address(1), port) Then
            SetMessage("Automatens adresse (vert:port) mangler i oppsettet.")
            Return False
        End If
        Try
            mClient = New Net.Sockets.TcpClient(address(0), port)
        Catch ex As Net.Sockets.SocketException
            SetMessage(ex.Message)
            Return False
        End Try
        mWriter = New IO.StreamWriter(mClient.GetStream, New Text.UTF8Encoding(False)) With {.AutoFlush = True, .NewLine = vbLf}
        Dim reader As New IO.StreamReader(mClient.GetStream, Text.Encoding.UTF8)
        Dim t As New Threading.Thread(Sub() Listen(reader)) With {.IsBackground = True}
        t.Start()
        SetMessage("Automaten er klar.")
        Return True
    End Function

    ''' <summary>
    ''' Leser automatens linjer: innsatt beløp meldes som endring av InsertedCash (fra en egen tråd,
    ''' så en mottaker som venter på skjermtråden ikke stopper svarene); resten er svar på forespørsler.
    ''' </summary>
    Private Sub Listen(ByVal reader As IO.StreamReader)
        Try
            Do
                Dim line = reader.ReadLine()
                If line Is Nothing Then Exit Do
                If line.StartsWith("INSERTED ") Then
                    mInsertedCash = Decimal.Parse(line.Substring(9), Inv)
                    Threading.ThreadPool.QueueUserWorkItem(Sub() RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("InsertedCash")))
                Else
                    mAnswers.Add(line)
                End If
            Loop
        Catch ex As Exception
            ' Forbindelsen er lukket.
        End Try
        mAnswers.Add("ERR 0 Forbindelsen til automaten er brutt.")
    End Sub

    ''' <summary>
    ''' Sender en forespørsel og venter på svaret. Returnerer tallet i et OK-svar, eller -1 ved feil
    ''' (årsaken i Message og det kunden har til gode i PartlyDispensed).
    ''' </summary>
    Private Function Ask(ByVal request As String, ByVal okMessage As String) As Decimal
        If mWriter Is Nothing Then
            NoDriver()
            Return -1
        End If
        Dim answer As String = Nothing
        While mAnswers.TryTake(answer)
        End While
        Try
            mWriter.WriteLine(request)
        Catch ex As IO.IOException
            SetMessage(ex.Message)
            Return -1
        End Try
        If Not mAnswers.TryTake(answer, 60000) Then answer = "ERR 0 Ikke svar fra automaten."
        Dim p = answer.Split(New Char() {" "c}, 3)
        If p(0) = "OK" Then
            Dim value = If(p.Length > 1, Decimal.Parse(p(1), Inv), 0D)
            SetMessage(String.Format(okMessage, value.ToString("n")))
            Return value
        End If
        mPartlyDispensed = If(p.Length > 1, CInt(Decimal.Parse(p(1), Inv)), 0)
        SetMessage(If(p.Length > 2, p(2), answer))
        Return -1
    End Function

    Public Function Login(ByVal employeeId As Integer, ByVal tillId As Integer, ByVal employeeName As String) As Boolean
        Return Ask($"LOGIN {employeeId} {tillId} {employeeName}", "Logget på.") >= 0
    End Function

    Public Function Logout() As Boolean
        Return Ask("LOGOUT", "Logget av.") >= 0
    End Function

    ''' <summary>
    ''' Tar imot (positivt beløp) eller gir ut (negativt beløp) penger. Returnerer det som gjenstår;
    ''' et negativt svar er en feil fra automaten.
    ''' </summary>
    Public Function Deposit(ByVal amount As Decimal, ByVal orderId As Integer) As Decimal
        Return Ask($"DEPOSIT {amount.ToString(Inv)} {orderId}", If(amount > 0, "Gjenstår å betale {0}", "Ikke gitt ut {0}"))
    End Function

    ''' <summary>
    ''' Veksler det kunden har satt inn. Returnerer det som ikke ble gitt ut; negativt ved feil.
    ''' </summary>
    Public Function Change() As Decimal
        Return Ask("CHANGE", "Ikke vekslet {0}")
    End Function

    ''' <summary>
    ''' Legger pengene som er satt inn i automaten inn i beholdningen.
    ''' </summary>
    Public Function Refill() As Boolean
        Return Ask("REFILL", "Påfylt {0}") >= 0
    End Function

    Public Function OpenCover() As Boolean
        Return Ask("COVER", "Seddellokket er åpnet.") >= 0
    End Function

    ''' <summary>
    ''' Gir tilbake det kunden har satt inn i den pågående betalingen.
    ''' </summary>
    Public Sub Regret()
        Ask("REGRET", "Gitt tilbake {0}")
    End Sub

    Public Sub Close()
        If mClient IsNot Nothing Then mClient.Close()
        mClient = Nothing
        mWriter = Nothing
    End Sub

    Private Sub SetMessage(ByVal text As String)
        mMessage = text
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Message"))
    End Sub

    Private Function NoDriver() As Boolean
        SetMessage("Driver for betalingsautomat mangler.")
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
