' Stand-in for Windows' NET service command: no service is stopped or started. It appends the
' arguments of each call to NET.log in the working folder and prints the line that NET prints
' when a command succeeds.
Module NET
    Sub Main(args As String())
        System.IO.File.AppendAllText("NET.log", String.Join(" ", args) & vbNewLine)
        Console.WriteLine("Esecuzione comando riuscita.")
    End Sub
End Module
