' Stand-in of the geocoding web API server on 127.0.0.1:PORT: answers q with the longest place of places.txt that it holds.
Module Geocoder
    Sub Main(args As String())
        Dim places = File.ReadAllLines(Path.Combine(AppContext.BaseDirectory, "places.txt")).
            Select(Function(l) l.Split(vbTab)).OrderByDescending(Function(p) p(0).Length).ToList()
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.Error.WriteLine("listening")
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream(), reader As New StreamReader(stream)
                Dim request = reader.ReadLine()
                If request Is Nothing Then Continue Do
                Do While reader.ReadLine() <> ""
                Loop
                Dim target = request.Split(" "c)(1)
                Dim q = target.Substring(target.IndexOf("?"c) + 1).Split("&"c).
                    Where(Function(p) p.StartsWith("q=")).Select(Function(p) WebUtility.UrlDecode(p.Substring(2))).FirstOrDefault()
                Dim key = String.Concat(If(q, "").Where(Function(c) Not Char.IsWhiteSpace(c)))
                Dim place = places.FirstOrDefault(Function(p) key.Contains(p(0)))
                Dim answer = If(place Is Nothing, <result><error>no place found in <%= q %></error></result>,
                    <result><address><%= q %></address><coordinate><lat><%= place(1) %></lat><lng><%= place(2) %></lng></coordinate></result>)
                stream.Write(Encoding.UTF8.GetBytes($"HTTP/1.1 200 OK{vbCrLf}Content-Type: text/xml; charset=utf-8{vbCrLf}Connection: close{vbCrLf}{vbCrLf}{answer}"))
            End Using
        Loop
    End Sub
End Module
