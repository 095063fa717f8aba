' The half of MainPage that the XAML compiler generates from MainPage.xaml: its named elements and
' the loading of its markup.
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

Partial Class MainPage
    Friend txtInput As TextBox
    Friend txtOutput As TextBox
    Friend WithEvents btnSend As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Application.LoadComponent(Me, New Uri("ms-appx:///MainPage.xaml"))
        txtInput = FindName("txtInput")
        txtOutput = FindName("txtOutput")
        btnSend = FindName("btnSend")
    End Sub
End Class
