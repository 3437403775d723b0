' Runs the built app as stubs/run does, device lines on its standard input, and reads the screens that it prints.
Public Class Geocoder
    Implements IDisposable
    ''' <summary>
    ''' The geocoder stub listens on port 18931, the port that the default proxy of Run points at.
    ''' </summary>
    Private ReadOnly server As Process = Process.Start(New ProcessStartInfo("dotnet", {AppContext.BaseDirectory & "Geocoder.dll", "18931"}) With {.RedirectStandardError = True})

    Public Sub New()
        ' Waits for the stub's "listening" line on standard error, so no test sends a request
        ' before the listener has started.
        server.StandardError.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
    End Sub
End Class

''' <summary>
''' xUnit builds one Geocoder for the whole class and disposes it, which kills the server, after the
''' last test.
''' </summary>
Public Class AppTests
    Implements IClassFixture(Of Geocoder)
    ''' <summary>
    ''' This is the screen printed when the window is activated at launch: the buttons are disabled
    ''' and myFrame is collapsed because nothing has been drawn yet.
    ''' </summary>
    Const Launch = "Frame
  MainPage
    Grid
      StackPanel
        TextBox TextBox1 """"
        Button recognizeButton ""Recognize"" disabled
        Button clearButton ""Clear"" disabled
        Button backButton ""Back"" disabled
      Canvas myCanvas children=0
      Frame myFrame collapsed
"
    Const Tokyo = "35.6895,139.6917"

    ''' <summary>
    ''' http_proxy sends the app's web requests to the geocoder stub, and closing standard input
    ''' ends the device lines so the app suspends and exits. The output is split before each line
    ''' that is exactly Frame, and Skip(1) drops the empty text ahead of the first screen.
    ''' </summary>
    Private Shared Function Run(input As String, Optional proxy As String = "http://127.0.0.1:18931") As String()
        Dim info As New ProcessStartInfo("dotnet", AppContext.BaseDirectory & "Win8FreeHandAddressMap.dll") With {.RedirectStandardInput = True, .RedirectStandardOutput = True}
        info.Environment("http_proxy") = proxy
        Dim app = Process.Start(info)
        app.StandardInput.Write(input)
        app.StandardInput.Close()
        Return Regex.Split(app.StandardOutput.ReadToEnd(), "^(?=Frame\n)", RegexOptions.Multiline).Skip(1).ToArray()
    End Function

    ' The lines that write the text on myCanvas, then a click on Recognize.
    Private Shared Function Pen(text As String) As String
        Dim info As New ProcessStartInfo("bash", {AppContext.BaseDirectory & "../../../../stubs/pen", "myCanvas", text}) With {.RedirectStandardOutput = True}
        Return Process.Start(info).StandardOutput.ReadToEnd() & "recognizeButton click" & vbLf
    End Function

    ''' <summary>
    ''' The label defaults to collapsed, its state before any tap on the marker; pass an empty label
    ''' for the shown state.
    ''' </summary>
    Private Shared Function Shown(address As String, at As String, Optional label As String = " collapsed") As String
        Return $"      Frame myFrame
        BingMapsPage
          Grid
            Map myMap center={at} Aerial
              Ellipse at={at}
              StackPanel at={at}{label}
                TextBlock "" {address}""
            TextBox addressTextBox "" {address}""
"
    End Function

    <Fact>
    Public Sub LaunchShowsTheEmptyPageAndSuspends()
        Assert.Equal({Launch & "suspended" & vbLf}, Run(""))
    End Sub

    <Fact>
    Public Sub DrawingAddsALineAMoveAndEnablesRecognizeAndClear()
        ' The final click goes to backButton, which is still disabled, so the strokes are drawn
        ' but nothing is recognized.
        Dim lines = Pen("東京都").Replace("recognizeButton", "backButton")
        ' Pointer lines print no screen, so screens(1) follows the first backButton click; the
        ' move without a press leaves the launch screen unchanged there.
        Dim screens = Run("myCanvas move 5 5" & vbLf & "backButton click" & vbLf & lines)
        Assert.Equal(Launch, screens(1))
        ' The test expects one canvas child for each move line the pen writes.
        Assert.Contains($"myCanvas children={Regex.Matches(lines, " move ").Count}", screens(2))
        Assert.Contains("Button recognizeButton ""Recognize""" & vbLf & "        Button clearButton ""Clear""" & vbLf, screens(2))
    End Sub

    <Fact>
    Public Sub RecognizeShowsTheWrittenPlaceOnTheMap()
        Dim screen = Run(Pen("東京都")).Last()
        Assert.Contains("Button clearButton ""Clear"" disabled" & vbLf & "        Button backButton ""Back""" & vbLf, screen)
        Assert.Contains(Shown("東京都", Tokyo), screen)
        ' The geocoder out of reach: back to the ink, and no crash.
        Assert.EndsWith("Frame myFrame collapsed" & vbLf & "suspended" & vbLf, Run(Pen("東京都"), "http://127.0.0.1:9").Last())
    End Sub

    <Fact>
    Public Sub TapOnTheMarkerShowsTheLabelAndATapOnTheLabelHidesIt()
        Dim tap = "myMap tap 35.6895 139.6917" & vbLf
        ' Only the Recognize click and the two taps print, so screens(2) and screens(3) follow the
        ' first and the second tap.
        Dim screens = Run(Pen("東京都") & tap & tap)
        Assert.Contains(Shown("東京都", Tokyo, ""), screens(2))
        Assert.Contains(Shown("東京都", Tokyo), screens(3))
    End Sub

    <Fact>
    Public Sub BackHidesTheMapAndEnablesClear()
        Dim screen = Run(Pen("東京都") & "backButton click" & vbLf).Last()
        Assert.Contains("Button clearButton ""Clear""" & vbLf, screen)
        Assert.Contains("Frame myFrame collapsed", screen)
    End Sub

    <Fact>
    Public Sub ClearWipesTheInkSoThatTheNextAddressStandsAlone()
        ' Screens 1 to 4 follow the Recognize, Back, Clear and second Recognize clicks; screen 3
        ' must begin exactly like the launch screen.
        Dim screens = Run(Pen("東京都") & "backButton click" & vbLf & "clearButton click" & vbLf & Pen("大阪府"))
        Assert.StartsWith(Launch, screens(3))
        Assert.Contains(Shown("大阪府", "34.6862,135.5196"), screens(4))
    End Sub
End Class
