' A stand-in for the example server that the app connects to: it listens on 127.0.0.1:5687 and
' writes back every block that a client sends, for as long as that client stays.
Imports System.Net
Imports System.Net.Sockets

Public Module Program
    Sub Main()
        Dim listener As New TcpListener(IPAddress.Loopback, 5687)
        listener.Start()
        Console.WriteLine("Example server listening on 127.0.0.1:5687")
        Serve(listener).Wait()
    End Sub

    ' Echoes each client that comes, without waiting for the ones before it, until the listener stops.
    Public Async Function Serve(listener As TcpListener) As Task
        Do
            Dim client = Await listener.AcceptTcpClientAsync()
            Dim stream = client.GetStream()
            Call stream.CopyToAsync(stream).ContinueWith(Sub(copy) client.Dispose())
        Loop
    End Function
End Module
