' What the XAML compiler would generate for BingMapsPage.xaml: a member for each x:Name and InitializeComponent.
<CompilerServices.DesignerGenerated>
Partial Class BingMapsPage
    Friend WithEvents myMap As Map
    Friend WithEvents addressTextBox As TextBox

    Private Sub InitializeComponent()
        Application.LoadComponent(Me, New Uri("ms-appx:///BingMapsPage.xaml"))
    End Sub
End Class
