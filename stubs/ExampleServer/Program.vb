' A stand-in for the example server that the app connects to: it listens on 127.0.0.1:5687 and
' writes back every block that a client sends, for as long as that client stays.
Imports System.Net
Imports System.Net.Sockets

Public Module Program
    Sub Main()
        Dim listener As New TcpListener(IPAddress.Loopback, 5687)
        listener.Start()
        Console.WriteLine("Example server listening on 127.0.0.1:5687")
        Serve(listener)
    End Sub

    ' Serves each client that comes, on its own task, until the listener stops.
    Public Sub Serve(listener As TcpListener)
        Do
            Dim client = listener.AcceptTcpClient()
            Task.Run(Sub()
                         Using client
                             client.GetStream().CopyTo(client.GetStream())
                         End Using
                     End Sub)
        Loop
    End Sub
End Module
