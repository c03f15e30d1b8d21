' Starts the FTP stand-in (see FtpServer.vb).
' Usage: FtpStandIn.exe [port] [root folder] [user] [password]   (defaults 2121, ./ftp, galderel, galderel)
Module Program
    Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 2121)
        Dim root = If(args.Length > 1, args(1), IO.Path.Combine(Environment.CurrentDirectory, "ftp"))
        Dim user = If(args.Length > 2, args(2), "galderel")
        Dim pw = If(args.Length > 3, args(3), "galderel")
        Using s As New FtpServer(root, user, pw, port)
            s.Start()
            Console.WriteLine("FTP stand-in on 127.0.0.1:" & s.Port & ", files in " & s.Root)
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Using
    End Sub
End Module
