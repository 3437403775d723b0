' What the XAML compiler would generate for BingMapsPage.xaml: a member for each x:Name and InitializeComponent.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated>
Partial Class BingMapsPage
    Friend WithEvents myMap As Global.Bing.Maps.Map
    Friend WithEvents addressTextBox As Global.Windows.UI.Xaml.Controls.TextBox

    Private Sub InitializeComponent()
        Global.Windows.UI.Xaml.Application.LoadComponent(Me, New Global.System.Uri("ms-appx:///BingMapsPage.xaml"))
    End Sub
End Class
