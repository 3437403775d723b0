' What the XAML compiler would generate for App.xaml: InitializeComponent and the entry point.
Partial Class App
    Private Sub InitializeComponent()
        Application.LoadComponent(Me, New Uri("ms-appx:///App.xaml"))
    End Sub

    Shared Sub Main()
        Application.Start(Function() New App())
    End Sub
End Class
