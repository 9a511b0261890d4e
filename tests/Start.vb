' The tests' own entry point: xunit's runner leaves a watchdog on the thread pool when it ends, and
' Mono, aborting that thread as Main returns, now and then dies with SIGABRT (exit 134) after all
' tests passed. Environment.Exit ends the process without aborting the pool's threads.
Module Start
    Sub Main(args As String())
        Environment.Exit(Xunit.Runner.InProc.SystemConsole.ConsoleRunner.Run(args).GetAwaiter().GetResult())
    End Sub
End Module
