' The XAML compiler's part of App, which Windows generates at build time.
Imports Windows.UI.Xaml

Partial Class App
    Shared Sub Main()
        Application.Start(Function() New App())
    End Sub

    Private Sub InitializeComponent()
        Application.LoadComponent(Me, New Uri("ms-appx:///App.xaml"))
    End Sub
End Class
