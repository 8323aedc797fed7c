' Stand-in for the vendor's download server (downloads.vendor.example), which these machines lack: answers
' HTTP GET on port 80 of the loopback address that /etc/hosts gives that name (README's line: 127.0.0.2,
' as 127.0.0.1:80 is the FRITZ!Box stand-in's web login) with the files of a folder (its own, or the one
' named as first argument), by the last part of the path: /software/oiphone/TordeZaUpdate.txt serves
' TordeZaUpdate.txt. The setup, .../TordeZaSetup.msi, is this program itself: started under that name it
' only shows that it was started.
'
'   mono UpdateServer.exe [FOLDER]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Module Program
    Sub Main(args As String())
        Dim self = Reflection.Assembly.GetEntryAssembly().Location
        If self.EndsWith(".msi", StringComparison.OrdinalIgnoreCase) Then
            MsgBox("TordeZa-Setup (Stand-in) wurde gestartet: " & self, MsgBoxStyle.Information, "TordeZa-Setup")
            Return
        End If
        Dim folder = If(args.Length > 0, args(0), AppDomain.CurrentDomain.BaseDirectory)
        Dim address = Dns.GetHostAddresses("downloads.vendor.example")(0)
        Dim listener As New TcpListener(address, 80)
        listener.Start()
        Console.WriteLine("UpdateServer listening on http://{0}:80/ with the files of {1}", address, folder)
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Dim reader As New StreamReader(stream)
                Dim request = reader.ReadLine() ' GET /software/oiphone/TordeZaUpdate.txt HTTP/1.1
                Do While reader.ReadLine() <> "" ' the headers
                Loop
                Dim name = Path.GetFileName(request.Split(" "c)(1))
                Dim file = If(name.EndsWith(".msi"), self, Path.Combine(folder, name))
                Dim body = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), New Byte() {})
                Dim status = If(IO.File.Exists(file), "200 OK", "404 Not Found")
                Console.WriteLine("{0} -> {1}", request, status)
                Dim head = Text.Encoding.ASCII.GetBytes(String.Format("HTTP/1.0 {0}{1}Content-Length: {2}{1}Connection: close{1}{1}", status, vbCrLf, body.Length))
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
