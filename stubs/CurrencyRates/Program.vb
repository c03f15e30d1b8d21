' Starts the currency rate list stand-in (see CurrencyRateServer.vb).
' Usage: CurrencyRates.exe <rates file> [prefix]   (prefix default http://127.0.0.1:18732/)
Module Program
    Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("Usage: CurrencyRates.exe <rates file: ISO<TAB>name<TAB>unit<TAB>buy> [prefix]")
            Return 1
        End If
        Dim prefix = If(args.Length > 1, args(1), "http://127.0.0.1:18732/")
        Using s As New CurrencyRateServer(prefix, args(0))
            s.Start()
            Console.WriteLine("Currency rates from " & args(0) & " on " & prefix)
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Using
        Return 0
    End Function
End Module
