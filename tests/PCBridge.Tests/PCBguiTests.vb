''' <summary>
''' Tests PCBgui's login panel, tray lock, language texts and service calls by driving WinForms
''' objects directly, using reflection for protected members. MsgBoxOf and TypeAndEnter let one test
''' type a password, press Enter and read the resulting message box without a user. The login test
''' runs the WebService stub on the port named by the serviceWeb setting, then checks that Start's
''' shared TrayIcon and TimerPannello change as expected. The two service tests stand up local
''' listeners on loopback to see which request callService and geturlStatic actually send.
''' </summary>
Public Class PCBguiTests

    ' Runs what shows a MsgBox, closes the MsgBox from the test, and gives its text.
    Private Function MsgBoxOf(ByVal action As Action) As String
        Dim text As String = Nothing
        ' The timer ticks on the UI thread, and MsgBox runs a modal loop, so Tick fires while
        ' action is still blocked inside the box and can close it.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick,
            Sub()
                ' The box is found by its type name, and its text is read from the private field
                ' msgbox_text.
                Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                If box IsNot Nothing Then
                    text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                    box.Close()
                End If
            End Sub
        closer.Start()
        action()
        ' Stopping the timer keeps it from closing later boxes. If no box appeared, text stays
        ' Nothing.
        closer.Stop()
        Return text
    End Function

    Private Sub TypeAndEnter(ByVal form As LoginPannello, ByVal password As String)
        form.TextBox1.Text = password
        ' Calling the protected OnKeyDown directly delivers Enter to the textbox as if it were
        ' typed.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.TextBox1, {New KeyEventArgs(Keys.Enter)})
    End Sub

    <Fact>
    Public Sub LoginPannelloShowsTheLanguagesTexts()
        Using form As New LoginPannello
            form.Show()
            ' The expected text comes from Start.language rather than a literal, so the test
            ' passes under any UI culture.
            Assert.Equal(Start.language.getInsertPsw(), form.Label1.Text)
            Assert.Equal(Start.language.getEntra(), form.Button1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub LanguageSpeaksItalianToItalianUsers()
        ' The thread culture is restored in Finally so later tests on this thread are not
        ' affected.
        Dim culture = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("it-IT")
            ' A new Language is built each time because the culture is read once, when the object
            ' is created.
            Assert.Equal("Entra", New Language().getEntra())
            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-US")
            Assert.Equal("Enter", New Language().getEntra())
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub PanelPasswordUnlocksTheTrayMenuUntilTheTimerTicks()
        ' The stub listens on the port PCBgui's config points at, so LoginPannello's requests
        ' reach it.
        Dim port = New Uri(Start.config.getServiceWeb).Port
        Using webService = Process.Start(New ProcessStartInfo("mono", Root & "stubs/WebService/bin/Debug/net48/WebService.exe " & port & " segreto") With {.UseShellExecute = False})
            Try
                ' Without this wait, the first login attempt could run before the stub is
                ' listening.
                WaitForPort(port)
                Using form As New LoginPannello
                    form.Show()
                    ' Both a wrong password and an empty one must leave the form open and the tray
                    ' menu detached.
                    For Each wrong In {"sbagliata", ""}
                        Assert.Equal("Password Error!", MsgBoxOf(Sub() TypeAndEnter(form, wrong)))
                        Assert.True(form.Visible)
                        Assert.Null(Start.TrayIcon.ContextMenuStrip)
                    Next

                    ' The stub's password "segreto" closes the form, attaches menuTray and starts
                    ' the timer.
                    Assert.Equal("Password Ok!", MsgBoxOf(Sub() TypeAndEnter(form, "segreto")))
                    Assert.True(form.IsDisposed)
                    Assert.Same(Start.menuTray, Start.TrayIcon.ContextMenuStrip)
                    Assert.True(Start.TimerPannello.Enabled)
                End Using

                ' OnTick is raised directly instead of waiting the 60 seconds.
                GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Start.TimerPannello, {EventArgs.Empty})
                Assert.Null(Start.TrayIcon.ContextMenuStrip)
                Assert.False(Start.TimerPannello.Enabled)
            Finally
                ' The stub loops forever, so it is killed here.
                webService.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CallServiceFallsBackToGeturlThenGivesNoConnection()
        Using listener As New HttpListener
            listener.Prefixes.Add("http://127.0.0.1:8091/")
            listener.Start()
            ' refuses the plain request, answers geturl's, which sends a User-Agent
            Threading.Tasks.Task.Run(
                Sub()
                    ' Exactly two requests are expected. The first carries no User-Agent, so it
                    ' gets 403 along with the same body. Returning that body therefore proves
                    ' callService treated the 403 as a failure and retried through geturl.
                    For i = 1 To 2
                        Dim context = listener.GetContext()
                        If context.Request.UserAgent Is Nothing Then context.Response.StatusCode = 403
                        Dim reply = Text.Encoding.ASCII.GetBytes("reply to geturl")
                        context.Response.OutputStream.Write(reply, 0, reply.Length)
                        context.Response.Close()
                    Next
                End Sub)
            Assert.Equal("reply to geturl", New ServiceDialog().callService("http://127.0.0.1:8091", "loginPanel", "psw=x"))
        End Using

        ' Nothing listens on port 1, so both attempts fail. With empty params, the returned text
        ' is "NO CONNECTION" followed by the URL with the placeholder credentials.
        Assert.Equal("NO CONNECTIONhttp://127.0.0.1:1/loginPanel.php?usLogin=YOUR_SERVICE_USER&psLogin=YOUR_SERVICE_PASSWORD",
                     New ServiceDialog().callService("http://127.0.0.1:1", "loginPanel", ""))
    End Sub

    <Fact>
    Public Sub GeturlStaticGoesThroughTheGivenProxy()
        ' Port 0 lets the system choose a free port, which is read back from LocalEndpoint.
        Dim proxy As New Sockets.TcpListener(IPAddress.Loopback, 0)
        proxy.Start()
        ' the proxy answers with the request line it was sent
        Threading.Tasks.Task.Run(
            Sub()
                Using client = proxy.AcceptTcpClient(), stream = client.GetStream(), reader As New StreamReader(stream)
                    Dim requestLine = reader.ReadLine()
                    ' The header lines are skipped up to the blank line that ends them.
                    While reader.ReadLine() <> ""
                    End While
                    ' The body ends when the Using closes the connection.
                    Dim reply = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & vbCrLf & requestLine)
                    stream.Write(reply, 0, reply.Length)
                End Using
            End Sub)
        Dim port = CType(proxy.LocalEndpoint, IPEndPoint).Port
        ' A request line carrying the absolute URI shows that the request went to the proxy. The
        ' .invalid host never resolves, so a direct connection could not succeed.
        Assert.Equal("GET http://pcbridge.invalid/loginPanel.php HTTP/1.1",
                     New ServiceDialog().geturlStatic("http://pcbridge.invalid/loginPanel.php", "127.0.0.1", port, "user", "psw"))
        proxy.Stop()
    End Sub
End Class
