''' <summary>
''' Asks for the panel password and sends it to the web service's loginPanel action through
''' ServiceDialog. On a reply containing OK it closes, gives the tray icon its context menu and
''' starts the panel timer. Clicking the button and pressing Enter in the text box both run the same
''' check.
''' </summary>
Public Class LoginPannello

    Private Sub LoginPannello_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = Start.language.getInsertPsw()
        Button1.Text = Start.language.getEntra()


    End Sub

    Private Sub controlPsw()
        Dim ser As New ServiceDialog()
        Dim risp As String
        Dim params As String = "psw=" & Me.TextBox1.Text.Trim
        risp = CStr(ser.callService(Start.config.getServiceWeb, "loginPanel", params))
        ' Any reply that contains OK anywhere counts as success; a reply of NO CONNECTION falls to
        ' the error message.
        If risp.Contains("OK") Then
            MsgBox("Password Ok!", , "PCBridge")
            Me.Close()
            Start.TrayIcon.ContextMenuStrip = Start.menuTray
            Start.TimerPannello.Start()

        Else
            MsgBox("Password Error!", , "PCBridge")
        End If


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        controlPsw()

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
           controlPsw()

        End If
    End Sub
End Class
