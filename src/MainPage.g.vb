' What the XAML compiler would generate for MainPage.xaml: a member for each x:Name and InitializeComponent.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated>
Partial Class MainPage
    Friend WithEvents TextBox1 As Global.Windows.UI.Xaml.Controls.TextBox
    Friend WithEvents recognizeButton As Global.Windows.UI.Xaml.Controls.Button
    Friend WithEvents clearButton As Global.Windows.UI.Xaml.Controls.Button
    Friend WithEvents backButton As Global.Windows.UI.Xaml.Controls.Button
    Friend WithEvents myCanvas As Global.Windows.UI.Xaml.Controls.Canvas
    Friend WithEvents myFrame As Global.Windows.UI.Xaml.Controls.Frame

    Private Sub InitializeComponent()
        Global.Windows.UI.Xaml.Application.LoadComponent(Me, New Global.System.Uri("ms-appx:///MainPage.xaml"))
    End Sub
End Class
