' Startet die Tests. Beginnt xunits Wächter im ThreadPool erst beim Beenden, stürzt Mono ab: kurz warten.
Module Programm
    Function Main(ByVal args As String()) As Integer
        Dim ergebnis As Integer = Runner.InProc.SystemConsole.ConsoleRunner.Run(args).GetAwaiter().GetResult()
        Threading.Thread.Sleep(200)
        Return ergebnis
    End Function
End Module
