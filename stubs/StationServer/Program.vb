' Runs the StationServer stand-in (radio stations and update server that can't be had here)
' until the process is killed. The first argument, where given, is the port.

Module Program

    Sub Main(args As String())

        Dim port As String = "8765"
        If args.Length > 0 Then port = args(0)
        Dim prefix As String = "http://127.0.0.1:" & port & "/"

        Dim server As New StationServer(prefix)
        server.Start()
        Console.WriteLine("StationServer listening on " & prefix)

        ' Console.ReadLine may return at once without stdin, so just wait.
        Thread.Sleep(Timeout.Infinite)

    End Sub

End Module
