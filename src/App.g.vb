' What the XAML compiler would generate for App.xaml: InitializeComponent and the entry point.
Partial Class App
    Private Sub InitializeComponent()
        Global.Windows.UI.Xaml.Application.LoadComponent(Me, New Global.System.Uri("ms-appx:///App.xaml"))
    End Sub

    Shared Sub Main()
        Global.Windows.UI.Xaml.Application.Start(Function() New App())
    End Sub
End Class
