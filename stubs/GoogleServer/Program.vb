' A stand-in for Google's token, Drive v3 and Sheets v4 servers: serves the data folder until stopped.
' Usage: GoogleServer.exe PORT DATAFOLDER
Module Program
    Sub Main(args As String())
        Dim server As New Server()
        server.Start(CInt(args(0)), args(1))
        Console.WriteLine("Listening on http://127.0.0.1:" & args(0) & "/ for " & args(1))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
