' Stand-in for the PCBridge web service, which can't be had here: it serves loginPanel.php alone,
' on localhost. Start: mono WebService.exe PORT PANEL_PASSWORD
' It answers OK when psw is the panel password and usLogin and psLogin are given, ERROR otherwise.
Module WebService
    Sub Main(args As String())
        Dim listener As New System.Net.HttpListener
        listener.Prefixes.Add("http://localhost:" & args(0) & "/")
        listener.Start()
        Do
            Dim context = listener.GetContext()
            Dim query = context.Request.QueryString
            Dim reply = "ERROR"
            If context.Request.Url.AbsolutePath = "/loginPanel.php" AndAlso query("psw") = args(1) _
                AndAlso query("usLogin") IsNot Nothing AndAlso query("psLogin") IsNot Nothing Then
                reply = "OK"
            End If
            Dim bytes = System.Text.Encoding.ASCII.GetBytes(reply)
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
