Imports System.Diagnostics
Imports System.Reflection
Imports System.Runtime.CompilerServices

''' <summary>
''' Runs each test in a new process started from this test build. The program's evaluation period
''' is counted from the executable that runs it, so the tests run as a fresh installation would,
''' and each test gets the program's shared state and the user's registry section new.
''' </summary>
Public Module Isolated

    Private inChild As Boolean = False

    ''' <summary>
    ''' In the test runner: runs the calling test in a new process, fails with its output when it
    ''' fails, and returns True. In that process: returns False, so the test goes on.
    ''' </summary>
    Public Function Forward(ByVal test As Object, Optional ByVal arguments As String() = Nothing, <CallerMemberName> Optional ByVal name As String = Nothing) As Boolean
        If inChild Then Return False
        Dim home As String = IO.Path.Combine(IO.Path.GetTempPath(), "multimage-test-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(home)
        Dim line As String = """" & GetType(Isolated).Assembly.Location & """ " & test.GetType().FullName & " " & name
        If arguments IsNot Nothing Then line &= " """ & String.Join(""" """, arguments) & """"
        Dim info As New ProcessStartInfo("mono", "--debug " & line)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        info.EnvironmentVariables("HOME") = home
        info.EnvironmentVariables("TMPDIR") = home
        Try
            Using child As Process = Process.Start(info)
                Dim output = child.StandardOutput.ReadToEndAsync()
                Dim errors = child.StandardError.ReadToEndAsync()
                If Not child.WaitForExit(120000) Then
                    child.Kill()
                    Assert.Fail("The test did not end within 2 minutes." & vbLf & output.Result & errors.Result)
                End If
                Assert.True(child.ExitCode = 0, output.Result & errors.Result)
            End Using
        Finally
            IO.Directory.Delete(home, True)
        End Try
        Return True
    End Function

    <STAThread>
    Public Function Main(ByVal args As String()) As Integer
        inChild = True
        Dim testClass As Type = GetType(Isolated).Assembly.GetType(args(0))
        Try
            testClass.GetMethod(args(1)).Invoke(Activator.CreateInstance(testClass), Nothing)
            Return 0
        Catch ex As TargetInvocationException
            Console.Error.WriteLine(ex.InnerException.ToString())
            Return 1
        End Try
    End Function

End Module
