' Shows a supplied address as a marker on an aerial map. On navigation, the page centres the map
' on the given coordinates and places a crimson circle and a hidden address label at that same
' spot. Tapping the circle reveals the label, and tapping the label hides it again.
Imports System
Imports Windows.Foundation
Imports Windows.UI.Core
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml.Controls.Primitives
Imports Windows.UI.Xaml.Data
Imports Windows.UI.Xaml.Input
Imports Windows.UI.Xaml.Media
Imports Windows.UI.Xaml.Navigation
Imports Bing.Maps
Imports Windows.UI
Imports Windows.UI.Xaml.Shapes


Partial Public NotInheritable Class BingMapsPage
    Inherits Page

    ''' <summary>
    ''' Invoked when this page is about to be displayed in a Frame.
    ''' </summary>
    ''' <param name="e">Event data that describes how this page was reached.  The Parameter
    ''' property is typically used to configure the page.</param>
    Protected Overrides Sub OnNavigatedTo(ByVal e As NavigationEventArgs)
        ' The page must be navigated to with a MapPosition parameter, because every later step
        ' reads its fields.
        Dim paramData = CType(e.Parameter, MapPosition)

        Dim latitude As String = paramData.myLatitude
        Dim longitude As String = paramData.myLongitude
        Dim address As String = paramData.myAddress
        ' The coordinate strings are converted to numbers here, so they must hold numeric text.
        myMap.Center = New Bing.Maps.Location(latitude, longitude)
        addressTextBox.Text = address
        myMap.MapType = MapType.Aerial

        Dim mapElement1 As New Ellipse() With {.Fill = New SolidColorBrush(Colors.Crimson), .StrokeThickness = 3, .Stroke = New SolidColorBrush(Colors.Navy), .Width = 30, .Height = 30}
        Dim mySp As New StackPanel() With {.Margin = New Thickness(5)}
        mySp.Background = New SolidColorBrush(Colors.Navy)
        ' The label starts hidden so that only the circle shows until the user taps it.
        mySp.Visibility = Windows.UI.Xaml.Visibility.Collapsed
        Dim myTextBlock As New Windows.UI.Xaml.Controls.TextBlock
        myTextBlock.Foreground = New SolidColorBrush(Colors.Red)
        myTextBlock.FontSize = 24
        myTextBlock.Text = address
        mySp.Children.Add(myTextBlock)

        MapLayer.SetPosition(mapElement1, New Bing.Maps.Location(latitude, longitude))
        myMap.Children.Add(mapElement1)
        ' The label is anchored to the circle's coordinates, so it appears over the marker.
        MapLayer.SetPosition(mySp, New Bing.Maps.Location(latitude, longitude))
        myMap.Children.Add(mySp)

        ' Both handlers capture the same panel, so the circle and the label together toggle its
        ' visibility.
        AddHandler mapElement1.Tapped, Sub() mySp.Visibility = Windows.UI.Xaml.Visibility.Visible
        AddHandler mySp.Tapped, Sub() mySp.Visibility = Windows.UI.Xaml.Visibility.Collapsed
    End Sub

End Class
