Imports System.Threading
Imports Xunit.Runners

' Runs this assembly's tests itself, with no arguments: a runner's own arguments would reach
' mainForm, which opens its first command-line argument when it loads.
Module Runner
    Function Main() As Integer
        Dim passed = 0, failed = 0
        Dim finished As New ManualResetEvent(False)
        ' Mono opens the X display with its first control. Opened from a test's thread, after the
        ' tests before it had started processes, that failed now and then: it is opened here first.
        Application.DoEvents()
        Using tests = AssemblyRunner.WithoutAppDomain(GetType(Runner).Assembly.Location)
            tests.OnTestPassed = Sub(info) passed += 1
            tests.OnTestFailed = Sub(info)
                                     failed += 1
                                     Console.WriteLine("FAILED " & info.TestDisplayName & ": " & info.ExceptionMessage & vbLf & info.ExceptionStackTrace)
                                 End Sub
            tests.OnExecutionComplete = Sub(info) finished.Set()
            tests.Start(parallel:=False)
            finished.WaitOne()
            Do While tests.Status <> AssemblyRunnerStatus.Idle
                Thread.Sleep(50)
            Loop
        End Using
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0 AndAlso passed > 0, 0, 1)
    End Function
End Module
