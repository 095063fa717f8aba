' Runs a small TCP client page that talks to a server on this machine at port 5687. When the page
' loads, it puts a reminder in the input box and connects once. Each send click writes the input
' as ASCII over that connection, waits for one reply, and appends both to the output box.
Imports System.IO
Imports System.Text

Imports System.Net.Sockets
Imports Windows.UI.Xaml.Controls

''' <summary>
''' An empty page that can be used on its own or navigated to within a Frame.
''' </summary>
Public NotInheritable Partial Class MainPage
    Inherits Page

    Private clientSocket As New TcpClient
    Private networkStream As NetworkStream

    Public Sub Main()
        Call MainPage_Load()
    End Sub

    Private Sub MainPage_Load() Handles Me.Loading
        txtInput.Text = "Please ensure that example " & _
Environment.NewLine & "server is loaded " & _
Environment.NewLine & "before connecting!"

        ' Connect blocks while the page loads, and throws if no server is listening.
        clientSocket.Client.Connect("127.0.0.1", 5687)
    End Sub

    Private Sub BtnSend_Click(sender As Object, e As Windows.UI.Xaml.RoutedEventArgs) Handles btnSend.Click
        ' An empty input sends no bytes, so no reply would come and Read would wait forever.
        If txtInput.Text = "" Then Return
        Dim networkStream As NetworkStream = clientSocket.GetStream

        If networkStream.CanWrite And networkStream.CanRead Then
            Dim StringInput As Byte() = Encoding.ASCII.GetBytes(txtInput.Text)

            networkStream.Write(StringInput, 0, StringInput.Length)
            AddText("Input: " & txtInput.Text)

            ' VB array bounds are upper indexes, so this holds ReceiveBufferSize + 1 bytes, e.g.
            ' 8193 for 8192.
            Dim Response(clientSocket.ReceiveBufferSize) As Byte
            ' One Read returns only the bytes available so far, and BytesRead limits the decode to
            ' them.
            Dim BytesRead As Integer = networkStream.Read(Response, 0, clientSocket.ReceiveBufferSize)
            Dim ReturnData As String = Encoding.ASCII.GetString(Response, 0, BytesRead)
            AddText("Result: " & ReturnData)
        Else
            If networkStream.CanRead = False Then
                AddText("Whoops! Client cannot read stream")
                ' Both branches shut down only the socket's receive direction.
                clientSocket.Client.Shutdown(SocketShutdown.Receive)
            ElseIf networkStream.CanWrite = False Then
                AddText("Whoops! Client cannot write stream!")
                clientSocket.Client.Shutdown(SocketShutdown.Receive)
            End If
        End If
    End Sub

    Private Sub AddText(Text As String)
        ' Appends each message as a new line after the earlier output.
        txtOutput.Text = txtOutput.Text & Text & Environment.NewLine
    End Sub

End Class
