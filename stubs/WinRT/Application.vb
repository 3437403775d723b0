' Stand-in of the Windows Runtime's host: starts the app, loads its .xaml, reads device lines and prints the screen.
Namespace Windows.UI.Xaml
    Public Class Window
        Public Shared Current As Window
        Public Content As UIElement

        ''' <summary>
        ''' Activate only prints the element tree of Content to standard output, where the real
        ''' Window shows it on screen.
        ''' </summary>
        Public Sub Activate()
            Application.Print(Content, "")
        End Sub
    End Class

    Public Class Application
        Public Event Suspending(sender As Object, e As SuspendingEventArgs)

        Protected Friend Overridable Sub OnLaunched(args As LaunchActivatedEventArgs)
        End Sub

        ''' <summary>
        ''' Start runs no message loop: after OnLaunched it replays device lines from standard input
        ''' until the input ends, then raises Suspending once, which the real host raises only when
        ''' the app is suspended.
        ''' </summary>
        Public Shared Sub Start(callback As Func(Of Application))
            Threading.SynchronizationContext.SetSynchronizationContext(dispatcher)
            Window.Current = New Window
            Dim app = callback()
            app.OnLaunched(New LaunchActivatedEventArgs)
            Dim line = Console.ReadLine()
            Do Until line Is Nothing
                Device(line.Split(" "c, 3))
                line = Console.ReadLine()
            Loop
            app.SuspendingEvent?.Invoke(app, New SuspendingEventArgs)
        End Sub

        Private Shared ReadOnly dispatcher As New UIThread

        ' The UI thread's context: the host prints once every Async Sub has ended.
        Private Class UIThread
            Inherits Threading.SynchronizationContext
            Friend Running As Integer

            Public Overrides Sub OperationStarted()
                Running += 1
            End Sub

            Public Overrides Sub OperationCompleted()
                Running -= 1
            End Sub
        End Class

        ' TARGET ACTION [A B]: one device line.
        Private Shared Sub Device(words As String())
            Dim target As Object = Find(Window.Current.Content, words(0))
            Dim rest = If(words.Length > 2, words(2), "")
            Dim a = rest.Split(" "c)
            Select Case words(1)
                Case "click"
                    DirectCast(target, Button).PerformClick()
                Case "type"
                    If Not target.IsReadOnly Then target.Text = rest
                Case "tap"
                    If rest <> "" Then target = DirectCast(target, Map).Children.LastOrDefault(Function(c) c.Visibility = Visibility.Visible AndAlso
                        PositionOf(c) IsNot Nothing AndAlso Math.Max(Math.Abs(PositionOf(c).Latitude - Val(a(0))), Math.Abs(PositionOf(c).Longitude - Val(a(1)))) < 0.001)
                    DirectCast(target, UIElement)?.Raise("tap", New TappedRoutedEventArgs)
                Case Else
                    Dim point As New PointerPoint With {.Position = New Point With {.X = Val(a(0)), .Y = Val(a(1))}, .PointerId = 1}
                    point.Properties.IsLeftButtonPressed = words(1) = "press" OrElse words(1) = "move"
                    DirectCast(target, UIElement).Raise(words(1), New PointerRoutedEventArgs With {.Point = point})
                    Return
            End Select
            Threading.SpinWait.SpinUntil(Function() dispatcher.Running = 0)
            Print(Window.Current.Content, "")
        End Sub

        Private Shared Function Kids(o As Object) As IEnumerable
            If TypeOf o Is Panel Then Return o.Children
            If TypeOf o Is Frame OrElse TypeOf o Is Page Then Return {o.Content}
            Return {}
        End Function

        Private Shared Function Find(o As Object, name As String) As Object
            If TypeOf o Is FrameworkElement AndAlso o.Name = name Then Return o
            For Each k In Kids(o)
                Dim found = Find(k, name)
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Function

        Private Shared Function PositionOf(o As Object) As Location
            Dim position As Object = Nothing
            If TypeOf o Is DependencyObject Then DirectCast(o, DependencyObject).Values.TryGetValue(MapLayer.PositionProperty, position)
            Return position
        End Function

        Private Shared Function Format(l As Location) As String
            Return String.Format(CultureInfo.InvariantCulture, "{0},{1}", l.Latitude, l.Longitude)
        End Function

        Friend Shared Sub Print(o As Object, indent As String)
            If o Is Nothing Then Return
            Dim s = indent & o.GetType().Name
            If TypeOf o Is FrameworkElement AndAlso o.Name <> "" Then s &= " " & o.Name
            If TypeOf o Is TextBox OrElse TypeOf o Is TextBlock Then s &= $" ""{o.Text}"""
            If TypeOf o Is Button Then s &= $" ""{o.Content}""" & If(o.IsEnabled, "", " disabled")
            If TypeOf o Is Canvas Then s &= " children=" & o.Children.Count
            If TypeOf o Is Map Then s &= $" center={Format(o.Center)} {o.MapType}"
            If PositionOf(o) IsNot Nothing Then s &= " at=" & Format(PositionOf(o))
            If TypeOf o Is UIElement AndAlso o.Visibility = Visibility.Collapsed Then s &= " collapsed"
            Console.WriteLine(s)
            If TypeOf o Is Canvas Then Return
            For Each k In Kids(o)
                Print(k, indent & "  ")
            Next
        End Sub

        Public Shared Sub LoadComponent(component As Object, resourceLocator As Uri)
            Fill(component, XElement.Load(Path.Combine(AppContext.BaseDirectory, resourceLocator.AbsolutePath.TrimStart("/"c))), component)
        End Sub

        ' Sets the element's attributes that name a field (x:Name also the component's member) and adds its child elements.
        Private Shared Sub Fill(component As Object, x As XElement, target As Object)
            ' Attribute values that start with { are skipped, so markup extensions such as
            ' bindings have no effect here, and attributes naming no field are silently ignored.
            For Each a In x.Attributes()
                Dim f = target.GetType().GetField(a.Name.LocalName)
                If a.Name.LocalName = "Name" Then
                    target.Name = a.Value
                    component.GetType().GetProperty(a.Value, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(component, target)
                ElseIf f IsNot Nothing AndAlso Not a.Value.StartsWith("{") Then
                    f.SetValue(target, ConvertText(a.Value, f.FieldType))
                End If
            Next
            Dim types = GetType(Application).Assembly
            For Each c In x.Elements().Where(Function(e) Not e.Name.LocalName.Contains("."))
                Dim ns = c.Name.NamespaceName
                Dim child = Activator.CreateInstance(If(ns.StartsWith("using:"), types.GetType(ns.Substring(6) & "." & c.Name.LocalName),
                    If(types.GetType("Windows.UI.Xaml.Controls." & c.Name.LocalName), types.GetType("Windows.UI.Xaml.Shapes." & c.Name.LocalName))))
                Fill(component, c, child)
                If TypeOf target Is Panel Then target.Children.Add(child) Else target.Content = child
            Next
        End Sub

        Private Shared Function ConvertText(text As String, type As Type) As Object
            If type.IsEnum Then Return [Enum].Parse(type, text)
            ' Every Thickness is left zero whatever the text, unlike the real XAML parser, which
            ' reads its lengths.
            If type Is GetType(Thickness) Then Return New Thickness
            ' Only names of the four fields in the stub Colors work here; the real parser also
            ' accepts hex colors such as #FF0000.
            If type Is GetType(SolidColorBrush) Then Return New SolidColorBrush(GetType(Colors).GetField(text).GetValue(Nothing))
            Return Convert.ChangeType(text, type, CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
