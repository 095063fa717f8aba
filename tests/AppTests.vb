Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports ExampleCode
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports Xunit

' Each test runs the app's own start into a fresh window, as the example does, with the example
' server listening.
Public Class AppTests
    Implements IDisposable

    Private ReadOnly server As New TcpListener(IPAddress.Loopback, 5687)

    Private Shared Function Launch() As MainPage
        ' DoNotWrapExceptions lets an exception from the app's start reach Assert.Throws as itself
        ' rather than inside a TargetInvocationException.
        GetType(MainPage).Assembly.EntryPoint.Invoke(Nothing, BindingFlags.DoNotWrapExceptions, Nothing, Nothing, Nothing)
        Return CType(Window.Current.Content, Frame).Content
    End Function

    Public Sub New()
        ' Window.Current is one shared instance for the whole process, so its content is cleared
        ' to keep a frame from an earlier test out of this one.
        Window.Current.Content = Nothing
        server.Start()
        ' The task is not awaited; it keeps accepting clients in the background until Dispose
        ' stops the listener.
        ExampleServer.Program.Serve(server)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
    End Sub

    <Fact>
    Public Sub LaunchShowsMainPageWithHintAndASecondLaunchKeepsIt()
        Dim page = Launch()
        Assert.StartsWith("Please ensure that example ", CType(page.FindName("txtInput"), TextBox).Text)
        Assert.Same(page, Launch())
    End Sub

    <Fact>
    Public Sub LaunchThrowsWhenThePageCannotLoad()
        Dim markup = Path.Combine(AppContext.BaseDirectory, "MainPage.xaml")
        ' Without the markup file, XDocument.Load in LoadComponent fails while Frame.Navigate
        ' creates the page, and Navigate reports that through NavigationFailed.
        File.Move(markup, markup & ".away")
        Try
            Assert.Equal("Failed to load Page ExampleCode.MainPage", Assert.Throws(Of Exception)(Sub() Launch()).Message)
        Finally
            File.Move(markup & ".away", markup)
        End Try
    End Sub

    <Fact>
    Public Sub LoadWithoutServerEndsInConnectError()
        ' With nothing listening on the port, a connection to it is refused.
        server.Stop()
        Assert.Throws(Of SocketException)(Sub() Launch())
    End Sub

    <Fact>
    Public Sub SendShowsEachInputAndTheServersReply()
        Dim page = Launch()
        ' An empty input comes in between: it must not leave Send waiting for a reply.
        For Each line In {"hello", "", "second line"}
            page.FindName("txtInput").Text = line
            ' The click runs on a pool thread, so a Send that never returns fails the test after
            ' ten seconds instead of hanging it.
            Assert.True(Task.Run(Sub() page.FindName("btnSend").PerformClick()).Wait(10000), "Send did not return for """ & line & """")
        Next
        ' The empty input adds no lines, and the final empty string gives the text its trailing
        ' newline.
        Assert.Equal(String.Join(Environment.NewLine, "Input: hello", "Result: hello", "Input: second line", "Result: second line", ""), CStr(page.FindName("txtOutput").Text))
    End Sub

    <Fact>
    Public Sub ClosingTheWindowCompletesTheSuspendingDeferral()
        Launch()
        ' Close throws if any deferral taken during Suspending is still open when the handlers
        ' return.
        Window.Current.Close()
    End Sub
End Class
