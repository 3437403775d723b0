' Stand-in of the Windows Runtime's app model, input and inking, and of the Bing Maps control. Recognition hands on to tesseract.
Namespace Windows.Foundation
    Public Structure Point
        Public X, Y As Double
    End Structure
End Namespace

Namespace Windows.UI
    Public Structure Color
        Public A, R, G, B As Byte
    End Structure

    Public Class Colors
        ''' <summary>
        ''' These fields are never assigned, so each is a default Color with all four channels zero,
        ''' unlike the real Colors, which give their named colors.
        ''' </summary>
        Public Shared ReadOnly Red, Crimson, Navy, White As Color
    End Class
End Namespace

Namespace Windows.ApplicationModel
    Public Class SuspendingEventArgs
        Public ReadOnly SuspendingOperation As New SuspendingOperation
    End Class

    Public Class SuspendingOperation
        Public Function GetDeferral() As SuspendingDeferral
            Return New SuspendingDeferral
        End Function
    End Class

    Public Class SuspendingDeferral
        Public Sub Complete()
            Console.WriteLine("suspended")
        End Sub
    End Class
End Namespace

Namespace Windows.ApplicationModel.Activation
    Public Enum ApplicationExecutionState
        NotRunning
        Terminated
    End Enum

    Public Class LaunchActivatedEventArgs
        Public PreviousExecutionState As ApplicationExecutionState
        Public Arguments As String
    End Class
End Namespace

Namespace Windows.Devices.Input
    Public Enum PointerDeviceType
        Touch
        Pen
        Mouse
    End Enum
End Namespace

Namespace Windows.UI.Input
    Public Class PointerPoint
        Public Position As Point
        Public PointerId As UInteger
        Public ReadOnly Properties As New PointerPointProperties
    End Class

    Public Class PointerPointProperties
        Public IsLeftButtonPressed As Boolean
    End Class
End Namespace

Namespace Windows.UI.Input.Inking
    Public Enum InkManipulationMode
        Inking
        Erasing
    End Enum

    Public Enum InkRecognitionTarget
        All
    End Enum

    Public Class InkStroke
        Public Selected As Boolean
        Friend ReadOnly Points As New List(Of Point)
    End Class

    Public Class InkRecognizer
        Public Name, Language As String
    End Class

    Public Class InkRecognitionResult
        Friend Text As String

        Public Function GetTextCandidates() As IReadOnlyList(Of String)
            Return {Text}
        End Function
    End Class

    Public Class InkManager
        ''' <summary>
        ''' The list is fixed at these two, where the real GetRecognizers lists the recognizers
        ''' installed on the device.
        ''' </summary>
        Private Shared ReadOnly recognizers As InkRecognizer() = {
            New InkRecognizer With {.Name = "English", .Language = "eng"},
            New InkRecognizer With {.Name = "Microsoft 日本語手書き認識エンジン", .Language = "jpn"}}
        Private ReadOnly strokes As New List(Of InkStroke)
        Private current As InkStroke
        Private recognizer As InkRecognizer = recognizers(0)
        Public Mode As InkManipulationMode

        Public Sub ProcessPointerDown(point As PointerPoint)
            ' In Erasing mode a press starts no stroke and erases nothing, whereas the real
            ' InkManager erases the strokes the pointer crosses.
            If Mode = InkManipulationMode.Inking Then current = New InkStroke : current.Points.Add(point.Position)
        End Sub

        Public Sub ProcessPointerUpdate(point As PointerPoint)
            current?.Points.Add(point.Position)
        End Sub

        Public Sub ProcessPointerUp(point As PointerPoint)
            If current Is Nothing Then Return
            current.Points.Add(point.Position)
            strokes.Add(current)
            current = Nothing
        End Sub

        Public Function GetStrokes() As IReadOnlyList(Of InkStroke)
            Return strokes
        End Function

        Public Sub DeleteSelected()
            strokes.RemoveAll(Function(s) s.Selected)
        End Sub

        Public Function GetRecognizers() As IReadOnlyList(Of InkRecognizer)
            Return recognizers
        End Function

        Public Sub SetDefaultRecognizer(recognizer As InkRecognizer)
            Me.recognizer = recognizer
        End Sub

        ''' <summary>
        ''' The results are ignored here; the real InkManager keeps them with the strokes.
        ''' </summary>
        Public Sub UpdateRecognitionResults(results As IReadOnlyList(Of InkRecognitionResult))
        End Sub

        ' Draws the strokes 1 px black on white, with a 30 px border, and lets tesseract read the picture.
        Public Function RecognizeAsync(target As InkRecognitionTarget) As Task(Of IReadOnlyList(Of InkRecognitionResult))
            Dim points = strokes.SelectMany(Function(s) s.Points)
            Dim left = CInt(points.Min(Function(p) p.X)) - 30, top = CInt(points.Min(Function(p) p.Y)) - 30
            Dim width = CInt(points.Max(Function(p) p.X)) + 31 - left, height = CInt(points.Max(Function(p) p.Y)) + 31 - top
            Dim pixels = Enumerable.Repeat(CByte(255), width * height).ToArray()
            For Each s In strokes
                For i = 1 To s.Points.Count - 1
                    Dim a = s.Points(i - 1), b = s.Points(i)
                    Dim steps = Math.Max(1, CInt(Math.Max(Math.Abs(b.X - a.X), Math.Abs(b.Y - a.Y))))
                    For k = 0 To steps
                        pixels(CInt(a.Y + (b.Y - a.Y) * k / steps - top) * width + CInt(a.X + (b.X - a.X) * k / steps - left)) = 0
                    Next
                Next
            Next
            Dim file = Path.GetTempFileName()
            IO.File.WriteAllBytes(file, Text.Encoding.ASCII.GetBytes($"P5 {width} {height} 255{vbLf}").Concat(pixels).ToArray())
            Dim tesseract = Process.Start(New ProcessStartInfo("tesseract", {file, "stdout", "-l", recognizer.Language}) With {.RedirectStandardOutput = True})
            ' Each whitespace-separated word that tesseract prints becomes one result with that
            ' word as its only candidate, where the real recognizer groups strokes into results
            ' with several candidates.
            Dim words = tesseract.StandardOutput.ReadToEnd().Split(CType(Nothing, Char()), StringSplitOptions.RemoveEmptyEntries)
            IO.File.Delete(file)
            Return Task.FromResult(Of IReadOnlyList(Of InkRecognitionResult))(words.Select(Function(w) New InkRecognitionResult With {.Text = w}).ToList())
        End Function
    End Class
End Namespace

Namespace Bing.Maps
    Public Enum MapType
        Road
        Aerial
    End Enum

    Public Class Location
        Public Latitude, Longitude As Double

        Public Sub New(latitude As Double, longitude As Double)
            Me.Latitude = latitude
            Me.Longitude = longitude
        End Sub
    End Class

    Public Class Map
        Inherits Panel
        Public Center As Location
        Public MapType As MapType
    End Class

    Public Class MapLayer
        Friend Shared ReadOnly PositionProperty As New DependencyProperty

        Public Shared Sub SetPosition(element As DependencyObject, location As Location)
            element.SetValue(PositionProperty, location)
        End Sub
    End Class
End Namespace
