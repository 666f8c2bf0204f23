''' <summary>
''' Gives tests the checkout root, five folders above the test build, and WaitForPort, which tries
''' connecting every 100 ms up to 100 times and returns silently either way.
''' </summary>
Module Paths

    ' the checkout's root, from tests/PCBridge.Tests/bin/Debug/net48
    Public ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../"))

    Public Sub WaitForPort(ByVal port As Integer)
        For i = 1 To 100
            Try
                Using New Sockets.TcpClient("localhost", port)
                    Return
                End Using
            Catch ex As Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub
End Module
