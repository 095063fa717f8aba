' The half of App that the XAML compiler generates from app.xaml: the app's start and the loading
' of its markup.
Partial Class App
    Shared Sub Main()
        Start(Function() New App())
    End Sub

    Private Sub InitializeComponent()
        LoadComponent(Me, New Uri("ms-appx:///app.xaml"))
    End Sub
End Class
