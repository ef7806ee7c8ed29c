Imports System.IO
Imports Xunit

' The updater is started as a user starts it: the built sysactmod.exe under Mono with one argument.
Public Class ActualizarTests
    ''' <summary>
    ''' Folder of the test assembly. sysactmod.exe and App.exe are taken from here.
    ''' </summary>
    Private ReadOnly m_strBin As String = Path.GetDirectoryName(GetType(ActualizarTests).Assembly.Location)

    ' Runs the updater until it ends by itself; returns what it and the programs it started printed.
    Private Function Actualizar(ByVal strArgumento As String, ByRef intId As Integer) As String
        ' The exe path is quoted so spaces in it survive. strArgumento is appended as given, so
        ' callers add their own quotes to keep it one argument.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(m_strBin, "sysactmod.exe") & """ " & strArgumento)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        ' MONO_IOMAP=all makes Mono tolerate differences in case and in path separators.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim p As Process = Process.Start(psi)
        ' The updater's process id goes back to the caller, which looks for it in the restarted
        ' App's output.
        intId = p.Id
        ' Output is read to the end before waiting. Otherwise a full output pipe could block the
        ' child while the test waits for it.
        Dim strSalida As String = p.StandardOutput.ReadToEnd()
        Assert.True(p.WaitForExit(60000), "the updater did not end")
        Assert.Equal(0, p.ExitCode)
        Return strSalida
    End Function

    <Fact>
    Public Sub CierraLaAppCopiaYLaReinicia()
        Dim strCarpeta As String = NuevaCarpeta()
        Directory.CreateDirectory(Path.Combine(strCarpeta, "app"))
        Dim strApp As String = Path.Combine(strCarpeta, "app", "App.exe")
        Dim strNueva As String = Path.Combine(strCarpeta, "nueva")
        Directory.CreateDirectory(Path.Combine(strNueva, "sub"))
        File.Copy(Path.Combine(m_strBin, "App.exe"), Path.Combine(strNueva, "App.exe"))
        File.WriteAllText(Path.Combine(strNueva, "a.txt"), "nuevo")
        File.WriteAllText(Path.Combine(strNueva, "sub", "b.txt"), "sub")
        ' A native program named App.exe shows as process "App", as the real application would.
        File.WriteAllText(Path.Combine(strCarpeta, "app", "a.txt"), "viejo")
        ' Copying /bin/sleep under the name App.exe and starting it twice gives two processes that
        ' run 120 seconds unless the updater ends them.
        File.Copy("/bin/sleep", strApp)
        Dim pApp As Process = Process.Start(strApp, "120")
        Dim pOtra As Process = Process.Start(strApp, "120")

        Dim intId As Integer
        ' The single quoted argument holds three fields, each preceded by "*": the app's path, the
        ' folder with the new files, and a database path. This gives "*<app>*<nueva>*<local.sdf>".
        Dim strSalida As String = Actualizar("""*" & strApp & "*" & strNueva & "*" & Path.Combine(strCarpeta, "local.sdf") & """", intId)

        Assert.True(pApp.WaitForExit(5000), "the running copy was not closed")
        Assert.True(pOtra.WaitForExit(5000), "the second running copy was not closed")
        Assert.Equal("nuevo", File.ReadAllText(Path.Combine(strCarpeta, "app", "a.txt")))
        ' b.txt appearing under app/sub shows that subfolders are copied as well.
        Assert.Equal("sub", File.ReadAllText(Path.Combine(strCarpeta, "app", "sub", "b.txt")))
        ' App prints its arguments, so this shows the updater restarted App and passed it the
        ' updater's own process id.
        Assert.Contains("App " & intId, strSalida)
    End Sub

    <Fact>
    Public Sub SinArgumentoOSinCarpetaNuevaNoCopia()
        Dim intId As Integer
        ' With no argument the updater must still end by itself with exit code 0; Actualizar
        ' asserts both.
        Actualizar("", intId)

        Dim strCarpeta As String = NuevaCarpeta()
        Directory.CreateDirectory(Path.Combine(strCarpeta, "app"))
        ' The "no" folder does not exist, so nothing may be copied into app and App must not be
        ' restarted.
        Dim strSalida As String = Actualizar("""*" & Path.Combine(strCarpeta, "app", "App.exe") & "*" & Path.Combine(strCarpeta, "no") & "*x.sdf""", intId)
        Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(strCarpeta, "app")))
        Assert.DoesNotContain("App ", strSalida)
    End Sub
End Class
