' Starts the tax server stand-in (Server.vb) on 127.0.0.1 at the port given as the first argument.
Module Program
    Sub Main(args As String())
        Dim port = Integer.Parse(args(0))
        Dim server As New Server(port, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "taxpayers.json"))
        server.Start()
        Console.WriteLine("Tax server stand-in listening on http://127.0.0.1:" & port & "/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
