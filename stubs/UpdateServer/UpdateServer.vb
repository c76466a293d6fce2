' Stand-in for the update server, whose host can't be reached here. Usage: UpdateServer <port> <folder>
' It listens on 127.0.0.1 at that port and answers each GET, also in the absolute form that a proxy
' receives (GET http://host/name), with the file of that name from the folder, else 404. The editor
' reaches it when started with http_proxy=http://127.0.0.1:<port>.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Module Program
    Public Sub Main(args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Dim reader As New StreamReader(stream)
                Dim request = reader.ReadLine().Split(" "c)
                Do Until String.IsNullOrEmpty(reader.ReadLine()) ' the headers
                Loop
                Dim name = Path.GetFileName(New Uri(New Uri("http://localhost"), request(1)).AbsolutePath)
                Dim file = Path.Combine(args(1), name)
                Dim found = request(0) = "GET" AndAlso name <> "" AndAlso IO.File.Exists(file)
                Dim body = If(found, IO.File.ReadAllBytes(file), Encoding.ASCII.GetBytes("Not found"))
                Dim head = Encoding.ASCII.GetBytes(If(found, "HTTP/1.1 200 OK", "HTTP/1.1 404 Not Found") & vbCrLf &
                    "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
