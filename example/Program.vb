' An example that plays Windows' part, which these machines lack: it runs the app's own start, then
' types each line of standard input into txtInput, presses btnSend and prints what txtOutput
' gained; at the end of input it closes the window.
Imports System.Reflection
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

Module Program
    Sub Main()
        GetType(ExampleCode.MainPage).Assembly.EntryPoint.Invoke(Nothing, BindingFlags.DoNotWrapExceptions, Nothing, Nothing, Nothing)
        Dim page As Page = CType(Window.Current.Content, Frame).Content
        Dim input As TextBox = page.FindName("txtInput")
        Dim output As TextBox = page.FindName("txtOutput")
        Dim line = Console.ReadLine()
        Do Until line Is Nothing
            input.Text = line
            Dim shown = output.Text.Length
            CType(page.FindName("btnSend"), Button).PerformClick()
            Console.Write(output.Text.Substring(shown))
            line = Console.ReadLine()
        Loop
        Window.Current.Close()
    End Sub
End Module
