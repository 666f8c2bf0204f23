Public Class UpdaterTests

    Private ReadOnly guiBuild As String = Root & "002_PCBgui/src/bin/Debug/net48/"
    Private ReadOnly update As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "PCBridgeUpdate")

    ' Installs PCBgui's build in /PCBridge without its two programs, lays an update in TEMP, runs
    ' PCBridgeUpdater.exe as the README starts it, and checks that the update is in place, the new
    ' PCBgui started and the updater ended by itself.
    Private Sub RunUpdater(ByVal pathVariable As String)
        Directory.CreateDirectory(update)
        File.WriteAllText(update & "/PCB.exe", update)
        File.Copy(guiBuild & "PCBgui.exe", update & "/PCBgui.exe")
        Directory.CreateDirectory("/PCBridge")
        For Each installed In Directory.GetFiles(guiBuild)
            File.Copy(installed, "/PCBridge/" & Path.GetFileName(installed), True)
        Next
        For Each old In {"PCB.exe", "PCBgui.exe", "NET.log"}
            File.Delete("/PCBridge/" & old)
        Next
        Process.Start("ln", "-sfn / /PCBridge/C:").WaitForExit()

        Dim info As New ProcessStartInfo("mono", Root & "001_PCBridgeUpdater/src/bin/Debug/net48/PCBridgeUpdater.exe") With {.UseShellExecute = False, .WorkingDirectory = "/PCBridge"}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("TEMP") = Path.GetDirectoryName(update)
        info.EnvironmentVariables("PATH") = pathVariable
        Using updater = Process.Start(info)
            Dim ended = updater.WaitForExit(60000)
            If Not ended Then updater.Kill()
            Assert.True(ended)
        End Using

        Assert.Equal(File.ReadAllBytes(update & "/PCB.exe"), File.ReadAllBytes("/PCBridge/PCB.exe"))
        Assert.Equal(File.ReadAllBytes(update & "/PCBgui.exe"), File.ReadAllBytes("/PCBridge/PCBgui.exe"))
        ' under Mono every Mono program is named mono-sgen: the new PCBgui is told by its command line
        Dim started = Process.GetProcessesByName("mono-sgen").Where(Function(p) File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains("C:\PCBridge\PCBgui.exe")).ToList()
        started.ForEach(Sub(p) p.Kill())
        Assert.Single(started)
    End Sub

    <Fact>
    Public Sub UpdaterStopsTheServiceCopiesTheUpdateAndRestarts()
        RunUpdater(Root & "stubs/NET/bin:" & Environment.GetEnvironmentVariable("PATH"))
        Assert.Equal({"stop PCBridge", "start PCBridge"}, File.ReadAllLines("/PCBridge/NET.log"))
    End Sub

    <Fact>
    Public Sub UpdaterCopiesTheUpdateWhenNETCantBeRun()
        RunUpdater("/usr/bin:/bin")
        Assert.False(File.Exists("/PCBridge/NET.log"))
    End Sub
End Class
