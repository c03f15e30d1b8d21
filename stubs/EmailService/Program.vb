' Starts the stand-in for the e-mail web service (see EmailTrackingServer.vb).
' Usage: EmailService.exe [prefix] [drop folder] [smtp host] [smtp port]
' Defaults: http://127.0.0.1:18731/webservices/ and ./mail. The key comes from EMAILSERVICE_KEY.
Module Program
    Function Main(args As String()) As Integer
        Dim prefix = If(args.Length > 0, args(0), "http://127.0.0.1:18731/webservices/")
        Dim drop = If(args.Length > 1, args(1), IO.Path.Combine(Environment.CurrentDirectory, "mail"))
        Dim smtp = If(args.Length > 2, args(2), Nothing)
        Dim port = If(args.Length > 3, CInt(args(3)), 25)
        Dim key = If(Environment.GetEnvironmentVariable("EMAILSERVICE_KEY"), "YOUR_ENCRYPTION_KEY")
        Using s As New EmailTrackingServer(prefix, drop, key, smtp, port)
            s.Start()
            Console.WriteLine("EmailService listening on " & prefix & ", mail to " & If(smtp, drop))
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Using
        Return 0
    End Function
End Module
