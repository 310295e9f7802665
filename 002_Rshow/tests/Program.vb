Imports System.Threading
Imports Xunit.Runner.InProc.SystemConsole

Module Program

    ''' <summary>
    ''' Runs the tests as xunit's own entry point does. As Run returns it starts an exit watchdog on
    ''' the thread pool, and Mono aborts when the process ends while that watchdog is still
    ''' starting its timer, so the process waits a moment before it ends.
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        Dim result As Integer = ConsoleRunner.Run(args).GetAwaiter().GetResult()
        Thread.Sleep(200)
        Return result
    End Function

End Module
