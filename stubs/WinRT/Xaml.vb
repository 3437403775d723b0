' Stand-in of the Windows Runtime's XAML elements that the app and its .xaml use: properties and events only, with no
' layout and no drawing.
Namespace Windows.UI.Xaml
    Public Enum Visibility
        Visible
        Collapsed
    End Enum

    Public Structure Thickness
        Public Property Left As Double
        Public Property Top As Double
        Public Property Right As Double
        Public Property Bottom As Double

        ' One value for all sides, two for left-right and top-bottom, or four.
        Public Sub New(ParamArray values As Double())
            Left = values(0)
            Top = values(1 Mod values.Length)
            Right = values(2 Mod values.Length)
            Bottom = values(3 Mod values.Length)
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
        Public Property Visibility As Visibility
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
        Public Property Name As String
        Public Property Width As Double
        Public Property Height As Double
        Public Property Margin As Thickness
    End Class
End Namespace

Namespace Windows.UI.Xaml.Media
    Public Class SolidColorBrush
        Public Property Color As Color

        Public Sub New(color As Color)
            Me.Color = color
        End Sub
    End Class
End Namespace

Namespace Windows.UI.Xaml.Input
    Public Class Pointer
        Public Property PointerDeviceType As PointerDeviceType = PointerDeviceType.Pen
        Public Property PointerId As UInteger = 1
    End Class

    Public Class PointerRoutedEventArgs
        Inherits RoutedEventArgs
        Public Property Pointer As New Pointer
        Public Property Handled As Boolean
        Friend Point As PointerPoint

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
        Public Property Parameter As Object
    End Class
End Namespace

Namespace Windows.UI.Xaml.Controls
    Public Class Page
        Inherits FrameworkElement
        Public Property Content As UIElement

        Protected Friend Overridable Sub OnNavigatedTo(e As NavigationEventArgs)
        End Sub
    End Class

    Public Class Frame
        Inherits FrameworkElement
        Public Property Content As Object

        Public Function Navigate(sourcePageType As Type, parameter As Object) As Boolean
            Dim page As Page = Activator.CreateInstance(sourcePageType)
            Content = page
            page.OnNavigatedTo(New NavigationEventArgs With {.Parameter = parameter})
            Return True
        End Function
    End Class

    Public Class Panel
        Inherits FrameworkElement
        Public ReadOnly Property Children As New List(Of UIElement)
        Public Property Background As SolidColorBrush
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
        Public Property Text As String = ""
        Public Property IsReadOnly As Boolean
    End Class

    Public Class TextBlock
        Inherits FrameworkElement
        Public Property Text As String = ""
        Public Property Foreground As SolidColorBrush
        Public Property FontSize As Double
    End Class

    Public Class Button
        Inherits FrameworkElement
        Public Property Content As Object
        Public Property IsEnabled As Boolean = True
        Public Event Click(sender As Object, e As RoutedEventArgs)

        Friend Sub PerformClick()
            If IsEnabled Then RaiseEvent Click(Me, New RoutedEventArgs)
        End Sub
    End Class
End Namespace

Namespace Windows.UI.Xaml.Shapes
    Public Class Shape
        Inherits FrameworkElement
        Public Property Fill As SolidColorBrush
        Public Property Stroke As SolidColorBrush
        Public Property StrokeThickness As Double
    End Class

    Public Class Line
        Inherits Shape
        Public Property X1 As Double
        Public Property Y1 As Double
        Public Property X2 As Double
        Public Property Y2 As Double
    End Class

    Public Class Ellipse
        Inherits Shape
    End Class
End Namespace
