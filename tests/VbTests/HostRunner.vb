Imports System.Diagnostics
Imports System.IO

''' <summary>Runs lines in a host runner session (the CadHost.exe beside the tests, in a HOME of its own) as a user types them.</summary>
Friend Module HostRunner
    Function RunSession(ParamArray lines() As String) As String
        Dim info As New ProcessStartInfo("mono", "CadHost.exe") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        info.EnvironmentVariables("HOME") = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(info)
            Dim output = p.StandardOutput.ReadToEndAsync()
            p.StandardInput.Write(String.Join(vbLf, lines) & vbLf & "QUIT" & vbLf)
            p.StandardInput.Close()
            If Not p.WaitForExit(90000) Then p.Kill() : Throw New TimeoutException("the session did not end: " & output.Result)
            Return output.Result
        End Using
    End Function
End Module
