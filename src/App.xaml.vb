Imports Microsoft.VisualBasic
Imports System
Imports System.Diagnostics
Imports System.Collections.Generic
Imports System.IO
Imports Windows.ApplicationModel
Imports Windows.ApplicationModel.Activation
Imports Windows.Foundation
Imports Windows.Foundation.Collections
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml.Controls.Primitives
Imports Windows.UI.Xaml.Data
Imports Windows.UI.Xaml.Input
Imports Windows.UI.Xaml.Media
Imports Windows.UI.Xaml.Navigation

''' <summary>
''' Provides application-specific behavior to supplement the default Application class.
''' </summary>
Partial Public NotInheritable Class App
    Inherits Global.Windows.UI.Xaml.Application
    ''' <summary>
    ''' Initializes the singleton application object.  This is the first line of authored code
    ''' executed, and as such is the logical equivalent of main() or WinMain().
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Invoked when the application is launched normally by the end user.  Other entry points
    ''' will be used when the application is launched to open a specific file, to display
    ''' search results, and so forth.
    ''' </summary>
    ''' <param name="args">Details about the launch request and process.</param>
    Protected Overrides Sub OnLaunched(ByVal args As LaunchActivatedEventArgs)
        ' DirectCast turns an empty window into Nothing, but throws if the window already holds
        ' content that is not a Frame.
        Dim rootFrame As Frame = DirectCast(Window.Current.Content, Frame)

        ' The frame is built only on the first launch. Later launches reuse the existing frame and
        ' the page it shows.
        If rootFrame Is Nothing Then
            ' Create a Frame to act as the navigation context and navigate to the first page
            rootFrame = New Frame()

            If args.PreviousExecutionState = ApplicationExecutionState.Terminated Then
            End If

            ' Place the frame in the current Window
            Window.Current.Content = rootFrame
        End If

        ' If a page is already shown, a new launch does not navigate, so its arguments are
        ' ignored.
        If rootFrame.Content Is Nothing Then
            ' When the navigation stack isn't restored, navigate to the first page,
            ' configuring the new page by passing required information as a navigation
            ' parameter
            If Not rootFrame.Navigate(GetType(MainPage), args.Arguments) Then
                ' Navigate returns False when the page cannot be created. Launching cannot
                ' continue without a first page.
                Throw New Exception("Failed to create initial page")
            End If
        End If

        ' Ensure the current window is active
        Window.Current.Activate()
    End Sub
    ''' <summary>
    ''' Invoked when application execution is being suspended.  Application state is saved
    ''' without knowing whether the application will be terminated or resumed with the contents
    ''' of memory still intact.
    ''' </summary>
    ''' <param name="sender">The source of the suspend request.</param>
    ''' <param name="e">Details about the suspend request.</param>
    Private Sub OnSuspending(ByVal sender As Object, ByVal e As SuspendingEventArgs) Handles Me.Suspending
        ' Any asynchronous state saving must finish between taking the deferral and completing it,
        ' because suspension waits only until Complete.
        Dim deferral As SuspendingDeferral = e.SuspendingOperation.GetDeferral()

        deferral.Complete()
    End Sub
End Class
