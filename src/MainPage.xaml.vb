' Turns handwriting drawn on a canvas into text, looks that text up with a geocoding web service,
' and shows the resulting coordinates in a map page hosted in a frame. The press, move and release
' handlers feed one InkManager. The move handler also draws red line segments as the visible
' trace, so clearing must empty both. Recognize writes the text to TextBox1, fetches XML
' coordinates and navigates the frame, and Back hides the frame again. Ink enables Recognize and
' Clear, and Recognize enables Back.
Imports Windows.Devices.Input
Imports Windows.Foundation
Imports Windows.UI.Input
Imports Windows.UI.Input.Inking
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml.Input
Imports Windows.UI.Xaml.Media
Imports Windows.UI.Xaml.Navigation
Imports Windows.UI.Xaml.Shapes
Public NotInheritable Class MainPage
    Inherits Page


    Dim prevContactPoint As Point
    Dim myInkManager As New InkManager
    ''' <summary>
    ''' Pointer ID of the stroke in progress. Move and release act only for a matching ID, and
    ''' release resets it to 0.
    ''' </summary>
    Dim myPenID As UInt32
    Dim currentContactPoint As Point
    ''' <summary>
    ''' One instance is reused for every lookup and handed to the map page on navigation.
    ''' </summary>
    Dim myMapPosition As New MapPosition

    Protected Overrides Sub OnNavigatedTo(ByVal e As NavigationEventArgs)
        MyBase.OnNavigatedTo(e)
        AddHandler myCanvas.PointerPressed, AddressOf myCanvas_PointerPressed
        AddHandler myCanvas.PointerMoved, AddressOf myCanvas_PointerMoved
        AddHandler myCanvas.PointerReleased, AddressOf myCanvas_PointerReleased
        AddHandler myCanvas.PointerExited, AddressOf myCanvas_PointerReleased
    End Sub

    Private Sub myCanvas_PointerPressed(sender As Object, e As PointerRoutedEventArgs)
        Try
            Dim ptrPt As PointerPoint = e.GetCurrentPoint(myCanvas)
            prevContactPoint = ptrPt.Position
            Dim deviceType As PointerDeviceType = e.Pointer.PointerDeviceType
            ' And binds tighter than Or, so pen and mouse start a stroke whatever the button
            ' state, while touch also needs IsLeftButtonPressed. Exceptions here are swallowed,
            ' and no stroke is started.
            If deviceType = PointerDeviceType.Pen Or
                deviceType = PointerDeviceType.Mouse Or
                deviceType = PointerDeviceType.Touch And ptrPt.Properties.IsLeftButtonPressed Then
                myInkManager.ProcessPointerDown(ptrPt)
                myPenID = ptrPt.PointerId
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub myCanvas_PointerMoved(sender As Object, e As PointerRoutedEventArgs)
        ' Moves from other pointers draw nothing but are still marked handled below.
        If e.Pointer.PointerId = myPenID Then
            recognizeButton.IsEnabled = True
            clearButton.IsEnabled = True
            Dim ptrPt As PointerPoint = e.GetCurrentPoint(myCanvas)
            currentContactPoint = ptrPt.Position

            ' Each move adds one straight Line from the previous point to the current one, e.g.
            ' (10,10) then (14,12) gives one 5-thick segment between them.
            Dim line As New Line() With {
                .X1 = prevContactPoint.X,
                .Y1 = prevContactPoint.Y,
                .X2 = currentContactPoint.X,
                .Y2 = currentContactPoint.Y,
                .StrokeThickness = 5.0,
                .Stroke = New SolidColorBrush(Windows.UI.Colors.Red)
                }
            prevContactPoint = currentContactPoint
            myCanvas.Children.Add(line)

            ' The same point builds the InkManager stroke used for recognition. The red lines are
            ' only what the user sees.
            myInkManager.ProcessPointerUpdate(ptrPt)
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Also wired to PointerExited, so leaving the canvas ends the stroke as a release would.
    ''' </summary>
    Private Sub myCanvas_PointerReleased(sender As Object, e As PointerRoutedEventArgs)
        If e.Pointer.PointerId = myPenID Then
            Dim ptrPt As PointerPoint = e.GetCurrentPoint(myCanvas)
            myInkManager.ProcessPointerUp(ptrPt)
        End If
        ' Reset on every release or exit, even from another pointer, so moves are ignored until
        ' the next press.
        myPenID = 0
        e.Handled = True
    End Sub

    Private Sub clearButton_Click(sender As Object, e As RoutedEventArgs) Handles clearButton.Click
        TextBox1.Text = String.Empty
        ' Strokes are removed by selecting all of them and deleting the selection in erasing mode.
        ' Inking mode is restored afterwards so new strokes can be drawn.
        myInkManager.Mode = InkManipulationMode.Erasing
        Dim currentStrokes As IReadOnlyList(Of InkStroke) = myInkManager.GetStrokes()
        Dim index As Integer
        For index = 0 To currentStrokes.Count - 1
            currentStrokes(index).Selected = True
        Next
        myInkManager.DeleteSelected()
        myCanvas.Background = New SolidColorBrush(Windows.UI.Colors.White)
        ' Removes the red segments, which the InkManager deletion does not touch.
        myCanvas.Children.Clear()
        myInkManager.Mode = InkManipulationMode.Inking
        recognizeButton.IsEnabled = False
        clearButton.IsEnabled = False
        backButton.IsEnabled = False
    End Sub

    Private Async Sub recognizeButton_Click(sender As Object, e As RoutedEventArgs) Handles recognizeButton.Click
        backButton.IsEnabled = True
        clearButton.IsEnabled = False
        myFrame.Visibility = Visibility.Visible
        Dim newStrokeList As IReadOnlyList(Of InkStroke) = myInkManager.GetStrokes()
        Dim index1 As Integer
        For index1 = 0 To newStrokeList.Count - 1
            newStrokeList(index1).Selected = True
        Next

        'Microsoft Ink Recognition
        Dim recognizerName As String = "Microsoft 日本語手書き認識エンジン"
        ' If several recognizers match the name, the last one wins. If none match, the default
        ' stays unchanged.
        Dim recoList As IReadOnlyList(Of InkRecognizer) = myInkManager.GetRecognizers()
        Dim index2 As Integer
        For index2 = 0 To recoList.Count - 1
            If recognizerName = recoList(index2).Name Then
                myInkManager.SetDefaultRecognizer(recoList(index2))
            End If
        Next
        Dim recognitionresults As IReadOnlyList(Of InkRecognitionResult)
        recognitionresults = Await myInkManager.RecognizeAsync(InkRecognitionTarget.All)
        myInkManager.UpdateRecognitionResults(recognitionresults)

        'recognition results
        Dim thisResult As InkRecognitionResult
        Dim candidateStr As IReadOnlyList(Of String)
        Dim candidates As String = String.Empty
        For Each thisResult In recognitionresults
            candidateStr = thisResult.GetTextCandidates
            ' Keeps only the first text candidate of each result, each prefixed with a space.
            ' First candidates A and B give " A B", which becomes "%20A%20B" in the query.
            candidates += " " + candidateStr(0)
            TextBox1.Text = candidates
        Next

        'Web API
        Dim url As String = String.Format("http://www.geocoding.jp/api/?v=1.1&q={0}", Uri.EscapeDataString(TextBox1.Text))
        Dim client As New Http.HttpClient()
        Dim xmlText As String
        Try
            xmlText = Await client.GetStringAsync(New Uri(url, UriKind.Absolute))
        Catch ex As Exception
            ' No answer, no map: back to the ink, as Back does.
            backButton_Click(sender, e)
            Return
        Finally
            ' Runs on both paths, including the early Return, so the client is disposed once per
            ' click.
            client.Dispose()
        End Try
        Dim xmlObj As XElement = XElement.Parse(xmlText)

        'Data for Map
        myMapPosition.myLatitude = xmlObj...<coordinate>.<lat>.Value
        myMapPosition.myLongitude = xmlObj...<coordinate>.<lng>.Value
        myMapPosition.myAddress = TextBox1.Text
        ' The frame is then raised above the canvas with a ZIndex of 10, which Back resets to 0.
        myFrame.Navigate(GetType(BingMapsPage), myMapPosition)

        'Change frame
        myFrame.SetValue(Canvas.ZIndexProperty, 10)
    End Sub

    ''' <summary>
    ''' Also called directly when the web request fails. It restores the ink view but leaves the
    ''' text and strokes as they are.
    ''' </summary>
    Private Sub backButton_Click(sender As Object, e As RoutedEventArgs) Handles backButton.Click
        myFrame.Visibility = Visibility.Collapsed
        clearButton.IsEnabled = True
        myFrame.SetValue(Canvas.ZIndexProperty, 0)
    End Sub
End Class
