#Region "Imports directives"
Imports System
Imports System.IO
Imports System.Net
Imports Microsoft.VisualBasic
Imports System.Text

#End Region

Public Class ServiceDialog

    ''' <summary>
    ''' Holds the most recent reply. callService overwrites it on every call and returns it.
    ''' </summary>
    Dim stref As String = ""


    ''' <summary>
    ''' Calls server/action.php with params plus the fixed service login and returns the body as
    ''' text. Because params is ByRef, the caller's variable is changed too. On any exception it
    ''' retries through geturl.
    ''' </summary>
    Public Function callService(ByRef server As String, ByRef action As String, ByRef params As String)


        Dim fullUrl As String = ""
        Try
            ' An empty params gets only the login pair. Otherwise the pair is joined with &, so
            ' psw=abc becomes psw=abc&usLogin=...&psLogin=....
            If params.Equals("") Then
                params = "usLogin=YOUR_SERVICE_USER&psLogin=YOUR_SERVICE_PASSWORD"
            Else
                params = params & "&usLogin=YOUR_SERVICE_USER&psLogin=YOUR_SERVICE_PASSWORD"
            End If


            Dim req As System.Net.WebRequest = Net.WebRequest.Create(server & "/" + action + ".php?" + params)

            fullUrl = server & "/" + action + ".php?" + params
            Dim resp As System.Net.WebResponse = req.GetResponse()
            Dim sb As New StringBuilder
            Dim sr As New StreamReader(resp.GetResponseStream, System.Text.Encoding.UTF8)
            ' Each line read is appended with vbNewLine, so a non-empty reply always ends in a
            ' line break.
            Dim line As String = sr.ReadLine()
            While line IsNot Nothing
                sb.Append(line + vbNewLine)
                line = sr.ReadLine()
            End While
            stref = sb.ToString
            resp.Close()


        Catch ex As Exception
            Try
                ' geturl catches its own errors, so its NO CONNECTION text normally comes back
                ' here as the reply.
                stref = geturl(server & "/" + action + ".php?" + params)
            Catch ex1 As Exception
                stref = "NO CONNECTION" & fullUrl
            End Try


        End Try

        Return stref

    End Function

    ''' <summary>
    ''' Fetches the whole body through the system default proxy with default credentials. If that
    ''' throws, it reads proxy settings from a file and retries through geturlStatic.
    ''' </summary>
    Public Function geturl(ByVal url As String) As String

        Dim returning As String = ""

        Try
            Dim uri As New System.Uri(url)
            Dim request As HttpWebRequest = WebRequest.Create(uri)
            request.UserAgent = "Mozilla/5.0?"
            request.AllowAutoRedirect = True
            ' Limits stream reads and writes to 5 seconds. Waiting for the response uses the
            ' request's separate Timeout.
            request.ReadWriteTimeout = 5000
            request.CookieContainer = New CookieContainer()
            request.Referer = ""
            request.Headers.Set("Accept-Language", "en,en-us")
            request.KeepAlive = False

            Dim myProxy As WebProxy = GlobalProxySelection.Select
            myProxy.Credentials = CredentialCache.DefaultCredentials
            request.Proxy = myProxy

            Dim response As HttpWebResponse = request.GetResponse()
            Dim sr As System.IO.StreamReader = _
            New System.IO.StreamReader(response.GetResponseStream())
            returning = sr.ReadToEnd()


            Dim ris1() As String

            ' If the body contains an &, the text before the first & is dropped but the & is kept,
            ' so abc&def becomes &def. With no &, Split gives one element and the body stays
            ' unchanged.
            ris1 = returning.Split("&")
            If ris1.Length > 1 Then
                Dim len As Integer = ris1(0).Length
                returning = returning.Substring(len)
            End If
            sr.Close()
        Catch ex As Exception
            Dim stipproxy() As String = {"", ""}
            Dim stport() As String = {"", ""}
            Dim stuser() As String = {"", ""}
            Dim stpsw() As String = {"", ""}
            Dim sttemp As String
            Dim pr As System.IO.StreamReader

            Try
                ' Each of the four lines is read as label:value, and index 1 keeps the text
                ' between the first and second colon. Without the file the arrays stay {"",""}, so
                ' CInt of an empty port throws and the result is NO CONNECTION plus the url.
                If System.IO.File.Exists("C:\PCBridge\proxy.txt") Then
                    pr = New System.IO.StreamReader("C:\PCBridge\proxy.txt")
                    sttemp = pr.ReadLine
                    stipproxy = sttemp.Split(":")
                    sttemp = pr.ReadLine
                    stport = sttemp.Split(":")
                    sttemp = pr.ReadLine
                    stuser = sttemp.Split(":")
                    sttemp = pr.ReadLine
                    stpsw = sttemp.Split(":")
                    pr.Close()


                End If

                returning = geturlStatic(url, stipproxy(1).Trim, CInt(stport(1).Trim), stuser(1).Trim, stpsw(1).Trim)


            Catch ex1 As Exception
                returning = "NO CONNECTION" + url
            End Try

        End Try
        Return returning
    End Function
    ''' <summary>
    ''' Sends the same request as geturl but through an explicit proxy host and port with the given
    ''' login. Any failure returns NO CONNECTION plus the url instead of throwing.
    ''' </summary>
    Public Function geturlStatic(ByVal url As String, ByVal proxyip As String, ByVal port As Integer, ByVal proxylogin As String, ByVal proxypassword As String) As String

        Dim returning As String = ""

        Try

            Dim uri As New Uri(url)
            Dim request As HttpWebRequest = WebRequest.Create(uri)
            request.UserAgent = "Mozilla/5.0?"
            request.AllowAutoRedirect = True
            request.ReadWriteTimeout = 5000
            request.CookieContainer = New CookieContainer()
            request.Referer = ""
            request.Headers.Set("Accept-Language", "en,en-us")
            request.KeepAlive = False
            Dim myProxy As New WebProxy(proxyip, port)
            myProxy.Credentials = New System.Net.NetworkCredential(proxylogin, proxypassword)
            request.Proxy = myProxy

            Dim response As HttpWebResponse = request.GetResponse()
            Dim sr As System.IO.StreamReader = _
            New System.IO.StreamReader(response.GetResponseStream())
            returning = sr.ReadToEnd()


            Dim ris1() As String
            ' Trims the body the same way as geturl, dropping the text before the first &.
            ris1 = returning.Split("&")
            If ris1.Length > 1 Then
                Dim len As Integer = ris1(0).Length
                returning = returning.Substring(len)
            End If
            sr.Close()

        Catch ex As Exception
            returning = "NO CONNECTION" + url
        End Try

        Return returning
    End Function
End Class
