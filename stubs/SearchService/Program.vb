' Stand-in for the Swiss phone book web service (tel.search.ch): answers GET /api/?was=<number>&key=…
' on port 80 of its own loopback address (default 127.0.0.3; the name is mapped to it by a hosts
' line) with an Atom feed, OpenSearch counts and the entries of its data file whose phone number is
' the asked one. Usage: SearchService.exe [address] [port] [data file]
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Text

Module Program

    Sub Main(args As String())
        Dim address = IPAddress.Parse(If(args.Length > 0, args(0), "127.0.0.3"))
        Dim port = If(args.Length > 1, CInt(args(1)), 80)
        Dim data = XDocument.Load(If(args.Length > 2, args(2), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "phonebook.xml")))
        Dim listener As New TcpListener(address, port)
        listener.Start()
        Console.WriteLine("phone book on {0}:{1}", address, port)
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim requestLine = reader.ReadLine()
                While Not String.IsNullOrEmpty(reader.ReadLine())
                End While
                Dim query = Web.HttpUtility.ParseQueryString(New Uri("http://host" & requestLine.Split(" "c)(1)).Query)
                Dim body = Encoding.UTF8.GetBytes(Answer(data, query("was")).ToString())
                Console.WriteLine("{0} -> {1} bytes", requestLine, body.Length)
                Dim head = Encoding.ASCII.GetBytes(String.Format("HTTP/1.1 200 OK{0}Content-Type: application/atom+xml; charset=utf-8{0}Content-Length: {1}{0}Connection: close{0}{0}", vbCrLf, body.Length))
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub

    ''' <summary>The data file's feed with only the entries for the number (compared by its national digits).</summary>
    Function Answer(data As XDocument, number As String) As XDocument
        Dim atom As XNamespace = "http://www.w3.org/2005/Atom"
        Dim tel As XNamespace = "http://tel.search.ch/api/spec/result/1.0/"
        Dim search As XNamespace = "http://a9.com/-/spec/opensearchrss/1.0/"
        Dim feed = New XDocument(data)
        For Each entry In feed.Root.Elements(atom + "entry").ToList()
            If National(entry.Element(tel + "phone")?.Value) <> National(number) Then entry.Remove()
        Next
        Dim total = feed.Root.Element(search + "totalResults")
        If total IsNot Nothing Then total.Value = feed.Root.Elements(atom + "entry").Count().ToString()
        Return feed
    End Function

    Function National(number As String) As String
        Dim digits = New String(If(number, "").Where(AddressOf Char.IsDigit).ToArray())
        If digits.StartsWith("0041") Then Return "0" & digits.Substring(4)
        If digits.StartsWith("41") Then Return "0" & digits.Substring(2)
        Return digits
    End Function

End Module
