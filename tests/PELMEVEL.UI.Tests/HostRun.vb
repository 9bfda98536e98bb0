Imports System.Diagnostics
Imports System.IO

' Charts and forms draw through libgdiplus in this process, which is not made for several threads: one test at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs a Host verb as the program itself is started: mono Host.exe VERB ARGS (windows on the test display).</summary>
Friend Module HostRun
    Friend ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
    Friend ReadOnly Db As String = If(Environment.GetEnvironmentVariable("PELMEVEL_TEST_DB"),
        "Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;Database=pelmevel_test;Uid=pelmevel;Pwd=pelmevel;")

    Friend Function Start(ByVal ParamArray args() As String) As Process
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Host.exe") & """ " & String.Join(" ", args))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("PELMEVEL_TEST_DB") = Db
        If String.IsNullOrEmpty(info.EnvironmentVariables("DISPLAY")) Then info.EnvironmentVariables("DISPLAY") = ":99"
        Return Process.Start(info)
    End Function

    ''' <summary>The verb's output once it has ended (at most 2 minutes).</summary>
    Friend Function Run(ByVal ParamArray args() As String) As String
        Using p = Start(args)
            Dim err = p.StandardError.ReadToEndAsync()
            Dim out = p.StandardOutput.ReadToEnd()
            If Not p.WaitForExit(120000) Then p.Kill()
            Return out & err.Result
        End Using
    End Function
End Module
