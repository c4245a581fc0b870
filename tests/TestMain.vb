Imports Xunit.Runners

' Runs this assembly's tests in-process and prints "N passed, N failed"; exits non-zero on a failure.
Module TestMain

    Function Main() As Integer
        ' Init must come first: it copies the registry and sets the environment variables before
        ' anything reads the registry.
        Fixture.Init()
        Dim passed, failed As Integer
        Dim done As New Threading.ManualResetEvent(False)
        ' Without a separate AppDomain the tests share Fixture's state and this process's
        ' environment.
        Using runner As AssemblyRunner = AssemblyRunner.WithoutAppDomain(GetType(TestMain).Assembly.Location)
            runner.OnTestPassed = Sub(info)
                                      passed += 1
                                      Console.WriteLine("PASS " & info.TestDisplayName)
                                  End Sub
            runner.OnTestFailed = Sub(info)
                                      failed += 1
                                      Console.WriteLine("FAIL " & info.TestDisplayName & ": " & info.ExceptionMessage & vbLf & info.ExceptionStackTrace)
                                  End Sub
            runner.OnErrorMessage = Sub(info)
                                        ' Errors outside a test count as failures too.
                                        failed += 1
                                        Console.WriteLine("ERROR " & info.ExceptionMessage)
                                    End Sub
            runner.OnExecutionComplete = Sub(info) done.Set()
            ' Serially, since the tests share one registry copy, one record file and the screen.
            runner.Start(parallel:=False)
            done.WaitOne()
            ' The runner must be idle before it is disposed.
            Do While runner.Status <> AssemblyRunnerStatus.Idle
                Threading.Thread.Sleep(50)
            Loop
        End Using
        EndLaunchers()
        Directory.Delete(Fixture.Temp, True)
        Console.WriteLine(passed & " passed, " & failed & " failed")
        ' Exit 0 only when nothing failed and at least one test passed; an empty run fails.
        Return If(failed = 0 AndAlso passed > 0, 0, 1)
    End Function

End Module
