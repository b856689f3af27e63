' Stand-in for the licence server that SSTLM (its host) and USEPORT (its port, default 12000) name,
' which is not to be had here. It listens on this machine and answers every request with a
' refusal in the "Error,..." form the program reads; it never grants a licence.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module LicenseServer

    Sub Main()
        Dim port As Integer = 12000
        If Environment.GetEnvironmentVariable("USEPORT") <> "" Then port = CInt(Environment.GetEnvironmentVariable("USEPORT"))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Licence server stand-in on localhost:" & port & " refuses every request.")
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim request As New StringBuilder
                Dim buffer(1023) As Byte
                Do
                    Dim count As Integer = stream.Read(buffer, 0, buffer.Length)
                    If count = 0 Then Exit Do
                    request.Append(Encoding.UTF8.GetString(buffer, 0, count))
                Loop Until request.ToString().EndsWith(",<EOF>")
                Console.WriteLine("Refused: " & request.ToString())
                Dim reply As Byte() = Encoding.UTF8.GetBytes("Error, No licence is available from this licence server.")
                stream.Write(reply, 0, reply.Length)
            End Using
        Loop
    End Sub

End Module
