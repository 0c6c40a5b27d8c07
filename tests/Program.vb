' Runs this assembly's tests in-process with no command-line arguments of its own, so that the
' program's window starts as it does for a user, and ends with a "N passed, N failed" line.
Imports Xunit.Runners

Module Program

    Function Main() As Integer
        Dim Passed As Integer, Failed As Integer
        Dim Finished As New Threading.ManualResetEvent(False)
        Using Runner As AssemblyRunner = AssemblyRunner.WithoutAppDomain(GetType(Program).Assembly.Location)
            Runner.OnTestPassed = Sub(Info) Passed += 1
            Runner.OnTestFailed =
                Sub(Info)
                    Failed += 1
                    Console.WriteLine("FAILED " & Info.TestDisplayName & ": " & Info.ExceptionMessage & vbLf & Info.ExceptionStackTrace)
                End Sub
            Runner.OnExecutionComplete = Sub(Info) Finished.Set()
            Runner.Start(parallel:=False)
            Finished.WaitOne()
            While Runner.Status <> AssemblyRunnerStatus.Idle
                Threading.Thread.Sleep(50)
            End While
        End Using
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        Return If(Failed = 0 AndAlso Passed > 0, 0, 1)
    End Function

End Module
