''' <summary>
''' On load, stops the PCBridge service and kills any running PCB and PCBgui processes. It then
''' copies new executables from the PCBridgeUpdate folder under TEMP over those in C:\PCBridge,
''' restarts the service, launches the GUI and closes after a pause. Shell commands run hidden
''' through eseguiShell, and each pause uses wait, which keeps the form responsive.
''' </summary>
Public Class Form1
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Button1.Visible = False
        Dim temp = Environment.GetEnvironmentVariable("TEMP")
        Dim updPCB As String = temp & "\PCBridgeUpdate\PCB.exe"
        Dim updGUI As String = temp & "\PCBridgeUpdate\PCBgui.exe"

        ' The service is stopped and leftover processes are killed first because Windows will not
        ' overwrite a running executable.
        eseguiShell("NET", " stop PCBridge")
        Dim PCBprocs() As Process = Process.GetProcessesByName("PCB")
        For Each proc As Process In PCBprocs
            proc.Kill()
        Next

        Dim GUIprocs() As Process = Process.GetProcessesByName("PCBgui")
        For Each proc As Process In GUIprocs
            proc.Kill()
        Next
        wait(2000)
        ' Overwrite is True, so existing files are replaced; a missing update file throws here and
        ' the later steps do not run.
        System.IO.File.Copy(updPCB, "C:\PCBridge\PCB.exe", True)
        System.IO.File.Copy(updGUI, "C:\PCBridge\PCBgui.exe", True)
        wait(1500)
        eseguiShell("NET", " start PCBridge")
        wait(4000)
        Process.Start("C:\PCBridge\PCBgui.exe")
        ' Shown only after the restart, so the user can exit before the five-second wait ends.
        Button1.Visible = True
        wait(5000)

        Me.Close()
        Application.Exit()


    End Sub
    Private Sub eseguiShell(ByRef fileName As String, ByRef param As String)
        Try
            ' Create a new parallel Process Object
            Dim myProcess As Process
            Dim myProcessInfo As ProcessStartInfo = New ProcessStartInfo
            Dim ret As String

            ' Setup the Process attributes to run hidden
            myProcessInfo.WindowStyle = ProcessWindowStyle.Hidden
            myProcessInfo.RedirectStandardOutput = True
            myProcessInfo.CreateNoWindow = True
            myProcessInfo.UseShellExecute = False
            myProcessInfo.FileName = fileName
            myProcessInfo.Arguments = param
            myProcess = Diagnostics.Process.Start(myProcessInfo)
            ' Output is read to the end before WaitForExit, so a full redirected pipe cannot stall
            ' the child; any failure is swallowed below.
            ret = Trim(myProcess.StandardOutput.ReadToEnd)
            myProcess.WaitForExit()
            If ret = "Esecuzione comando riuscita." Then
            End If

        Catch ex As Exception


        End Try
    End Sub
    Private Sub wait(ByVal interval As Integer)
        Dim sw As New Stopwatch
        sw.Start()
        ' DoEvents keeps the form painting and Button1 clickable; wait(2000) returns once at least
        ' 2000 ms have passed.
        Do Until sw.ElapsedMilliseconds >= interval
            Application.DoEvents()
        Loop
        sw.Stop()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click


        Application.Exit()
    End Sub
End Class
