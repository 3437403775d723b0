' What the XAML compiler would generate for MainPage.xaml: a member for each x:Name and InitializeComponent.
<CompilerServices.DesignerGenerated>
Partial Class MainPage
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents recognizeButton As Button
    Friend WithEvents clearButton As Button
    Friend WithEvents backButton As Button
    Friend WithEvents myCanvas As Canvas
    Friend WithEvents myFrame As Frame

    Private Sub InitializeComponent()
        Application.LoadComponent(Me, New Uri("ms-appx:///MainPage.xaml"))
    End Sub
End Class
