' Stand-in for the SafePay cash machine (a note and coin recycler) at the till, behind PCKBO.CashMachine
' (CashMachineForm, the till's cash payments). The real machine is reached over the shop's network; the
' stand-in listens on 127.0.0.1 and PCKBO.CashMachine reaches it through the setting CashMachineConString
' ("host:port"). It keeps its cash by denomination. One text line per request and answer (UTF-8, LF),
' amounts in kroner with invariant decimals:
'   LOGIN id till name, LOGOUT, COVER                                         -> OK
'   DEPOSIT amount order  amount > 0: the customer pays amount out of the cash inserted and gets the
'                         rest back (nothing is taken while too little is inserted: OK what is missing);
'                         amount < 0: -amount is paid out                    -> OK what was not paid out
'   CHANGE   the inserted cash is paid back in smaller denominations         -> OK what was not paid out
'   REFILL   the inserted cash goes into the machine's stock                 -> OK amount
'   REGRET   the inserted cash is given back                                 -> OK amount
'   an error: ERR owed text (owed: what the customer is still owed).
' Whenever the inserted cash changes, the machine sends INSERTED amount.
Imports System.Globalization

Public Class SafePayDevice
    Implements IDisposable

    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly mListener As Net.Sockets.TcpListener
    Private ReadOnly mClients As New List(Of IO.StreamWriter)
    Private ReadOnly mInlet As New List(Of Integer)

    ''' <summary>Adressen å sette i oppsettet (CashMachineConString), "127.0.0.1:port".</summary>
    Public ReadOnly Property Address As String
    ''' <summary>Sedler og mynter i automaten: valør -> antall.</summary>
    Public ReadOnly Property Stock As New SortedDictionary(Of Integer, Integer)(Comparer(Of Integer).Create(Function(a, b) b.CompareTo(a)))
    ''' <summary>Det som sist ble gitt ut til kunden.</summary>
    Public ReadOnly Property PaidOut As New List(Of Integer)
    Public Property LoggedIn As Boolean = True
    Public Property CoverOpen As Boolean

    Public Sub New(Optional ByVal tcpPort As Integer = 0)
        For Each d In {1000, 500, 200, 100, 50, 20, 10, 5, 1}
            Stock(d) = If(d >= 500, 0, 20)
        Next
        mListener = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, tcpPort)
        mListener.Start()
        Address = "127.0.0.1:" & CType(mListener.LocalEndpoint, Net.IPEndPoint).Port
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>Beholdningen i kroner.</summary>
    Public ReadOnly Property Total As Integer
        Get
            SyncLock Stock
                Return Stock.Sum(Function(s) s.Key * s.Value)
            End SyncLock
        End Get
    End Property

    ''' <summary>Kunden (eller betjeningen ved påfylling) setter inn sedler og mynter.</summary>
    Public Sub Insert(ParamArray values As Integer())
        SyncLock Stock
            mInlet.AddRange(values)
        End SyncLock
        Notify()
    End Sub

    Private Function InletSum() As Integer
        SyncLock Stock
            Return mInlet.Sum()
        End SyncLock
    End Function

    Private Sub Notify()
        Dim line = "INSERTED " & InletSum().ToString(Inv)
        SyncLock mClients
            For Each w In mClients
                Try
                    w.WriteLine(line)
                Catch ex As IO.IOException
                End Try
            Next
        End SyncLock
    End Sub

    Private Sub Serve()
        Try
            Do
                Dim client = mListener.AcceptTcpClient()
                Dim t As New Threading.Thread(Sub() Answer(client)) With {.IsBackground = True}
                t.Start()
            Loop
        Catch ex As Exception
            ' Stoppet
        End Try
    End Sub

    Private Sub Answer(ByVal client As Net.Sockets.TcpClient)
        Using client
            Dim reader As New IO.StreamReader(client.GetStream, Text.Encoding.UTF8)
            Dim writer As New IO.StreamWriter(client.GetStream, New Text.UTF8Encoding(False)) With {.AutoFlush = True, .NewLine = vbLf}
            SyncLock mClients
                mClients.Add(writer)
            End SyncLock
            Try
                Do
                    Dim line = reader.ReadLine()
                    If line Is Nothing Then Exit Do
                    Dim before = InletSum()
                    Dim a = Run(line.Split(" "c))
                    SyncLock mClients
                        writer.WriteLine(a)
                    End SyncLock
                    If InletSum() <> before Then Notify()
                Loop
            Catch ex As IO.IOException
            Finally
                SyncLock mClients
                    mClients.Remove(writer)
                End SyncLock
            End Try
        End Using
    End Sub

    Private Function Run(ByVal p As String()) As String
        SyncLock Stock
            Select Case p(0)
                Case "LOGIN"
                    LoggedIn = True
                    Return "OK"
                Case "LOGOUT"
                    LoggedIn = False
                    Return "OK"
                Case "COVER"
                    CoverOpen = True
                    Return "OK"
                Case "REGRET"
                    Dim back = mInlet.Sum()
                    PaidOut.Clear()
                    PaidOut.AddRange(mInlet)
                    mInlet.Clear()
                    Return "OK " & back.ToString(Inv)
            End Select
            If Not LoggedIn Then Return "ERR 0 Automaten er logget av"
            Dim inserted = mInlet.Sum()
            Select Case p(0)
                Case "REFILL"
                    If inserted = 0 Then Return "ERR 0 Ingen penger er satt inn"
                    TakeInlet()
                    PaidOut.Clear()
                    Return "OK " & inserted.ToString(Inv)
                Case "CHANGE"
                    Dim largest = If(inserted = 0, 0, mInlet.Max())
                    TakeInlet()
                    Return "OK " & PayOut(inserted, largest).ToString(Inv)
                Case "DEPOSIT"
                    Dim amount = Decimal.Parse(p(1), Inv)
                    If amount < 0 Then Return "OK " & PayOut(-amount, Integer.MaxValue).ToString(Inv)
                    If inserted < amount Then Return "OK " & (amount - inserted).ToString(Inv)
                    TakeInlet()
                    Dim owed = PayOut(inserted - amount, Integer.MaxValue)
                    If owed <> 0 Then Return "ERR " & owed.ToString(Inv) & " Mangler vekslepenger"
                    Return "OK 0"
                Case Else
                    Return "ERR 0 Ukjent kommando"
            End Select
        End SyncLock
    End Function

    Private Sub TakeInlet()
        For Each v In mInlet
            Stock(v) = If(Stock.ContainsKey(v), Stock(v), 0) + 1
        Next
        mInlet.Clear()
    End Sub

    ''' <summary>Gir ut beløpet i valører under below, største først; svarer det som ikke kunne gis ut.</summary>
    Private Function PayOut(ByVal amount As Decimal, ByVal below As Integer) As Decimal
        PaidOut.Clear()
        For Each d In Stock.Keys.ToList
            If d >= below Then Continue For
            While amount >= d AndAlso Stock(d) > 0
                Stock(d) -= 1
                PaidOut.Add(d)
                amount -= d
            End While
        Next
        Return amount
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mListener.Stop()
    End Sub
End Class

Module Program
    Public Sub Main(args As String())
        Dim m As New SafePayDevice(If(args.Length > 0, CInt(args(0)), 8097))
        Console.WriteLine("SafePay stand-in on " & m.Address & "; type a note or coin value to insert it")
        Do
            Dim line = Console.ReadLine()
            If line Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
            Dim v As Integer
            If Integer.TryParse(line, v) Then m.Insert(v)
            Console.WriteLine("Stock " & m.Total & ", last paid out: " & String.Join(" ", m.PaidOut))
        Loop
    End Sub
End Module
