' Stand-in of the Windows Runtime's XAML elements: the members that the app and its .xaml use, with no layout or drawing.
Namespace Windows.UI.Xaml
    Public Enum Visibility
        Visible
        Collapsed
    End Enum

    Public Structure Thickness
        ''' <summary>
        ''' The length is ignored, so every Thickness stays zero, unlike the real one, which sets
        ''' all four sides to it.
        ''' </summary>
        Public Sub New(uniformLength As Double)
        End Sub
    End Structure

    Public Class DependencyProperty
    End Class

    Public Class DependencyObject
        Friend ReadOnly Values As New Dictionary(Of DependencyProperty, Object)

        Public Sub SetValue(dp As DependencyProperty, value As Object)
            Values(dp) = value
        End Sub
    End Class

    Public Class RoutedEventArgs
    End Class

    Public Class UIElement
        Inherits DependencyObject
        Public Visibility As Visibility
        Public Event PointerPressed(sender As Object, e As PointerRoutedEventArgs)
        Public Event PointerMoved(sender As Object, e As PointerRoutedEventArgs)
        Public Event PointerReleased(sender As Object, e As PointerRoutedEventArgs)
        Public Event PointerExited(sender As Object, e As PointerRoutedEventArgs)
        Public Event Tapped(sender As Object, e As TappedRoutedEventArgs)

        Friend Sub Raise(action As String, e As Object)
            Select Case action
                Case "press" : RaiseEvent PointerPressed(Me, e)
                Case "move" : RaiseEvent PointerMoved(Me, e)
                Case "release" : RaiseEvent PointerReleased(Me, e)
                Case "exit" : RaiseEvent PointerExited(Me, e)
                Case "tap" : RaiseEvent Tapped(Me, e)
            End Select
        End Sub
    End Class

    Public Class FrameworkElement
        Inherits UIElement
        Public Name As String
        Public Width, Height As Double
        Public Margin As Thickness
    End Class
End Namespace

Namespace Windows.UI.Xaml.Media
    Public Class SolidColorBrush
        ''' <summary>
        ''' The color is dropped here; the real brush keeps it in its Color property.
        ''' </summary>
        Public Sub New(color As Color)
        End Sub
    End Class
End Namespace

Namespace Windows.UI.Xaml.Input
    Public Class Pointer
        ''' <summary>
        ''' Every pointer here reports a pen with id 1, whatever device the line imitates.
        ''' </summary>
        Public PointerDeviceType As PointerDeviceType = PointerDeviceType.Pen
        Public PointerId As UInteger = 1
    End Class

    Public Class PointerRoutedEventArgs
        Inherits RoutedEventArgs
        Public ReadOnly Pointer As New Pointer
        Public Handled As Boolean
        Friend Point As PointerPoint

        ''' <summary>
        ''' relativeTo is ignored, so the point is the raw position from the device line, where the
        ''' real call makes it relative to that element.
        ''' </summary>
        Public Function GetCurrentPoint(relativeTo As UIElement) As PointerPoint
            Return Point
        End Function
    End Class

    Public Class TappedRoutedEventArgs
        Inherits RoutedEventArgs
    End Class
End Namespace

Namespace Windows.UI.Xaml.Navigation
    Public Class NavigationEventArgs
        Public Parameter As Object
    End Class
End Namespace

Namespace Windows.UI.Xaml.Controls
    Public Class Page
        Inherits FrameworkElement
        Public Content As UIElement

        Protected Friend Overridable Sub OnNavigatedTo(e As NavigationEventArgs)
        End Sub
    End Class

    Public Class Frame
        Inherits FrameworkElement
        Public Content As Object

        ''' <summary>
        ''' Navigate keeps no back stack here and always returns True.
        ''' </summary>
        Public Function Navigate(sourcePageType As Type, parameter As Object) As Boolean
            Dim page As Page = Activator.CreateInstance(sourcePageType)
            Content = page
            page.OnNavigatedTo(New NavigationEventArgs With {.Parameter = parameter})
            Return True
        End Function
    End Class

    Public Class Panel
        Inherits FrameworkElement
        Public ReadOnly Children As New List(Of UIElement)
        Public Background As SolidColorBrush
    End Class

    Public Class Grid
        Inherits Panel
    End Class

    Public Class StackPanel
        Inherits Panel
    End Class

    Public Class Canvas
        Inherits Panel
        Public Shared ReadOnly ZIndexProperty As New DependencyProperty
    End Class

    Public Class TextBox
        Inherits FrameworkElement
        Public Text As String = ""
        Public IsReadOnly As Boolean
    End Class

    Public Class TextBlock
        Inherits FrameworkElement
        Public Text As String = ""
        Public Foreground As SolidColorBrush
        Public FontSize As Double
    End Class

    Public Class Button
        Inherits FrameworkElement
        Public Content As Object
        Public IsEnabled As Boolean = True
        Public Event Click(sender As Object, e As RoutedEventArgs)

        Friend Sub PerformClick()
            If IsEnabled Then RaiseEvent Click(Me, New RoutedEventArgs)
        End Sub
    End Class
End Namespace

Namespace Windows.UI.Xaml.Shapes
    Public Class Shape
        Inherits FrameworkElement
        Public Fill, Stroke As SolidColorBrush
        Public StrokeThickness As Double
    End Class

    Public Class Line
        Inherits Shape
        Public X1, Y1, X2, Y2 As Double
    End Class

    Public Class Ellipse
        Inherits Shape
    End Class
End Namespace
