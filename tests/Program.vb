Imports NUnit.Framework.Api
Imports NUnit.Framework.Interfaces
Imports NUnit.Framework.Internal

''' <summary>
''' Runs this assembly's tests on the main thread, which the forms under test need, prints each
''' failure and the closing line "N passed, N failed", and exits 1 when any failed or none ran.
''' An argument runs only the tests whose full name contains it.
''' </summary>
Module Program

    <STAThread()>
    Function Main(ByVal args As String()) As Integer
        Dim runner As New NUnitTestAssemblyRunner(New DefaultTestAssemblyBuilder())
        runner.Load(GetType(Program).Assembly, New Dictionary(Of String, Object) From {{NUnit.FrameworkPackageSettings.RunOnMainThread, True}})

        Dim filter As ITestFilter = TestFilter.Empty
        If args.Length > 0 Then filter = TestFilter.FromXml("<filter><test re=""1"">" & Security.SecurityElement.Escape(args(0)) & "</test></filter>")
        Dim result As ITestResult = runner.Run(TestListener.NULL, filter)

        PrintFailures(result)
        Console.WriteLine(result.PassCount & " passed, " & result.FailCount & " failed")
        Return If(result.FailCount = 0 AndAlso result.PassCount > 0, 0, 1)
    End Function

    Private Sub PrintFailures(ByVal result As ITestResult)
        If result.HasChildren Then
            For Each child As ITestResult In result.Children
                PrintFailures(child)
            Next
        ElseIf result.ResultState.Status = TestStatus.Failed Then
            Console.WriteLine("FAILED " & result.FullName & ": " & result.Message & vbLf & result.StackTrace)
        End If
    End Sub

End Module
