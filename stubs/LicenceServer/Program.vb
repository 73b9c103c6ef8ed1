' Stand-in for the vendor's licence server, which can't be had here. It listens on this machine
' only and refuses every licence request the launcher makes (registration, code check, saving the
' registration, key check), answering the way the real server refuses: a page whose LabelStatus
' holds the refusal marker. It never authorises anything and issues no key.
' Usage: mono LicenceServer.exe [port]   (default 8731); the launcher's NORVOVIA_URLROOT points here.
Imports System.Net
Imports System.Text

Module Program

    Private ReadOnly LicencePages As String() = {"/MC8.aspx", "/CheckTimeStamp8.aspx", "/Save8.aspx", "/Check8.aspx"}
    Private Const Refusal As String = "#*45jg8gg87663hgj6g*#"

    Sub Main(args As String())
        Dim port As String = If(args.Length > 0, args(0), "8731")
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("licence stand-in refusing on http://127.0.0.1:" & port & "/")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim page As String = context.Request.Url.AbsolutePath
            Dim body As String
            If Array.IndexOf(LicencePages, page) >= 0 Then
                context.Response.StatusCode = 200
                body = "<html><body><span id=""LabelStatus"">" & Refusal & "</span></body></html>"
            Else
                context.Response.StatusCode = 404
                body = "<html><body>Not found</body></html>"
            End If
            Console.WriteLine(context.Request.Url.PathAndQuery & " -> " & context.Response.StatusCode)
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
            context.Response.ContentType = "text/html; charset=utf-8"
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

End Module
