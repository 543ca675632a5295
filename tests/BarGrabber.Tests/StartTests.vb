''' <summary>
''' Launches the built BarGrabber.exe under Mono and passes if the process is still running after
''' five seconds, killing it afterwards.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Program_StartsAndKeepsRunning()
        Dim Exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BarGrabber.exe")
        Dim Info As New Diagnostics.ProcessStartInfo("mono", """" & Exe & """")
        Info.UseShellExecute = False
        ' MONO_IOMAP=all lets Mono resolve paths whatever their case and separators.
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim Program As Diagnostics.Process = Diagnostics.Process.Start(Info)
        Try
            Assert.False(Program.WaitForExit(5000), "the program ended at once")
        Finally
            If Not Program.HasExited Then Program.Kill()
        End Try
    End Sub

End Class
