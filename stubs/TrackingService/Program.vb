' Stand-in for the tracking service the add-in talks to: the real service can't be had here.
' Usage: mono TrackingService.exe PORT [SENDER-ADDRESS ...]
' POST /api/send (form field data = URL-encoded request JSON) answers with one tracking address per
' link and a pixel address for the message, or, for a sender it does not know, a refusal.
' GET /t/<id> redirects to the original link and counts the click; GET /p/<id> answers a 1x1 GIF
' and counts the open. Anything else is 404.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports System.Web.Script.Serialization

Module Program
    ' The request as the add-in writes it.
    Public Class Href
        Public link_text As String
        Public link_url As String
    End Class
    Public Class SendRequest
        Public user_email As String
        Public recipients As String
        Public subject As String
        Public hrefs As List(Of Href)
        Public addin_version As String
        Public outlook_vers As String
    End Class
    ' The reply, members in the order the add-in's serializer would write them.
    Public Class SendReply
        Public base_url As String
        Public emailPixel As String
        Public hrefID As New List(Of String)
        Public level As Integer
        Public msg As Integer
        Public status As Integer
        Public upgrade_level As Integer
        Public verbiage As String = ""
    End Class

    ReadOnly Gif As Byte() = {&H47, &H49, &H46, &H38, &H39, &H61, 1, 0, 1, 0, &H80, 0, 0, 0, 0, 0, &HFF, &HFF, &HFF,
        &H21, &HF9, 4, 1, 0, 0, 0, 0, &H2C, 0, 0, 0, 0, 1, 0, 1, 0, 0, 2, 2, &H44, 1, 0, &H3B}
    ReadOnly Links As New Dictionary(Of String, String)  ' tracking id -> original URL
    ReadOnly Pixels As New Dictionary(Of String, String) ' pixel id -> sender and subject
    ReadOnly Hits As New Dictionary(Of String, Integer)  ' id -> clicks or opens

    Sub Main(args As String())
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: TrackingService PORT [SENDER ...]")
            Environment.Exit(2)
        End If
        Dim baseUrl As String = "http://127.0.0.1:" & CInt(args(0))
        Dim senders As New HashSet(Of String)(args.Skip(1), StringComparer.OrdinalIgnoreCase)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(baseUrl & "/")
        listener.Start()
        Console.WriteLine("listening on " & baseUrl & "/ for " & senders.Count & " sender(s)")
        Dim js As New JavaScriptSerializer()
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Dim res As HttpListenerResponse = ctx.Response
            Dim path As String = ctx.Request.Url.AbsolutePath
            Dim id As String = path.Substring(path.LastIndexOf("/"c) + 1)
            Dim note As String
            Try
                If ctx.Request.HttpMethod = "POST" AndAlso path = "/api/send" Then
                    Dim body As String
                    Using rd As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                        body = rd.ReadToEnd()
                    End Using
                    Dim req As SendRequest = js.Deserialize(Of SendRequest)(HttpUtility.ParseQueryString(body)("data"))
                    Dim reply As New SendReply With {.base_url = baseUrl}
                    If req IsNot Nothing AndAlso req.user_email IsNot Nothing AndAlso senders.Contains(req.user_email) Then
                        reply.status = 100
                        For Each h As Href In If(req.hrefs, New List(Of Href))
                            Dim linkId As String = Guid.NewGuid().ToString("N")
                            Links(linkId) = h.link_url
                            reply.hrefID.Add(baseUrl & "/t/" & linkId)
                        Next
                        Dim pixelId As String = Guid.NewGuid().ToString("N")
                        Pixels(pixelId) = req.user_email & ": " & req.subject
                        reply.emailPixel = baseUrl & "/p/" & pixelId
                        note = "send from " & req.user_email & ", " & reply.hrefID.Count & " link(s) tracked"
                    Else
                        Dim who As String = If(req Is Nothing, Nothing, req.user_email)
                        reply.status = 200 : reply.level = 2 : reply.msg = 1
                        reply.verbiage = "The sender " & If(who, "(none)") & " is not registered with the tracking service, so its links are not tracked."
                        note = "send refused for " & If(who, "(none)")
                    End If
                    Dim bytes As Byte() = Encoding.UTF8.GetBytes(js.Serialize(reply))
                    res.StatusCode = 200 : res.StatusDescription = "OK"
                    res.ContentType = "application/json; charset=utf-8"
                    res.OutputStream.Write(bytes, 0, bytes.Length)
                ElseIf ctx.Request.HttpMethod = "GET" AndAlso path.StartsWith("/t/") AndAlso Links.ContainsKey(id) Then
                    Hits(id) = If(Hits.ContainsKey(id), Hits(id), 0) + 1
                    res.Redirect(Links(id))
                    note = "click " & Hits(id) & " on " & Links(id)
                ElseIf ctx.Request.HttpMethod = "GET" AndAlso path.StartsWith("/p/") AndAlso Pixels.ContainsKey(id) Then
                    Hits(id) = If(Hits.ContainsKey(id), Hits(id), 0) + 1
                    res.ContentType = "image/gif"
                    res.OutputStream.Write(Gif, 0, Gif.Length)
                    note = "open " & Hits(id) & " of " & Pixels(id)
                Else
                    res.StatusCode = 404
                    note = "not found"
                End If
            Catch ex As Exception
                res.StatusCode = 400
                note = "bad request: " & ex.Message
            End Try
            Console.WriteLine(ctx.Request.HttpMethod & " " & path & " -> " & res.StatusCode & " (" & note & ")")
            res.Close()
        Loop
    End Sub
End Module
