' Stand-in for the program's update server (About -> "Проверить обновления"). 
'   updateserver <port> <major.minor.build> <yyyy-mm-dd> [comment]
' composes the .OSBuilder-info reply: major and minor bytes, UInt16 build, UInt16 year, month and
' day bytes, zeros to offset 16, eight UInt16 values (zero), UInt16 comment length in bytes, then
' the comment in UTF-16. It serves it with Content-Length on 127.0.0.1:<port> to any GET whose path
' ends in .OSBuilder-info (the program reaches it as its http_proxy), until it is stopped.
Imports System.Net
Imports System.Net.Sockets

Module UpdateServer
    Function Run(ByVal args As String()) As Integer
        Dim ver = args(1).Split("."c).Select(Function(x) CInt(x)).ToArray
        Dim dt As Date = Date.ParseExact(args(2), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        Dim comment As Byte() = Text.Encoding.Unicode.GetBytes(If(args.Length > 3, args(3), ""))
        Dim ms As New MemoryStream, w As New BinaryWriter(ms)
        w.Write(CByte(ver(0))) : w.Write(CByte(ver(1))) : w.Write(CUShort(ver(2)))
        w.Write(CUShort(dt.Year)) : w.Write(CByte(dt.Month)) : w.Write(CByte(dt.Day))
        w.Write(New Byte(23) {}) : w.Write(CUShort(comment.Length)) : w.Write(comment)
        Dim body As Byte() = ms.ToArray

        Dim l As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        l.Start()
        Console.WriteLine("http://127.0.0.1:" & args(0) & "/ : " & body.Length & " bytes")
        Do
            Using c As TcpClient = l.AcceptTcpClient, s As NetworkStream = c.GetStream
                Dim rd As New StreamReader(s, Text.Encoding.ASCII)
                Dim req As String = rd.ReadLine
                Do While rd.ReadLine <> "" : Loop
                Console.WriteLine(req)
                Dim ok As Boolean = req IsNot Nothing AndAlso req.StartsWith("GET ") AndAlso req.Split(" "c)(1).EndsWith("/.OSBuilder-info")
                Dim reply As Byte() = If(ok, body, New Byte() {})
                Dim head As Byte() = Text.Encoding.ASCII.GetBytes(If(ok, "HTTP/1.0 200 OK", "HTTP/1.0 404 Not Found") & vbCrLf &
                    "Content-Type: application/octet-stream" & vbCrLf & "Content-Length: " & reply.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                s.Write(head, 0, head.Length) : s.Write(reply, 0, reply.Length)
            End Using
        Loop
    End Function
End Module
