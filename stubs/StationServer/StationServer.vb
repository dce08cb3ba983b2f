' Stands in for the internet radio stations and the update server, which can't be had here.
' /station1 and /station2 are endless ICY streams of silence whose titles change every 3 seconds;
' /stations.pls is a playlist; /software_updates/streamplayer/... holds update.xml, the changelog
' and the download; POST /index.php?package=update takes the update notifications.
' Each request is served on its own thread, since the streams never end.

Public Class StationServer

    Private Const Meta_Interval As Integer = 2000

    Private Shared ReadOnly Titles_One As String() = {"Anna Beispiel - Morgenlicht", "Die Platzhalter - Sommerwind", "Max Muster - Nachtfahrt {Live}"}
    Private Shared ReadOnly Titles_Two As String() = {"Lena Probe - Stadtlichter", "Stand-in Radio Two - Werbung", "Tom Test - Regenbogen"}

    Private ReadOnly Listener As New HttpListener
    Private ReadOnly Clock As New Stopwatch

    ' Each received update notification body, as posted.
    Public ReadOnly Notifications As New List(Of String)

    Public Sub New(prefix As String)
        Listener.Prefixes.Add(prefix)
    End Sub

    Public Sub Start()
        Clock.Restart()
        Listener.Start()
        Dim worker As New Thread(AddressOf Listen)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Stop()
    End Sub

    Private Sub Listen()
        While Listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = Listener.GetContext()
            Catch
                Exit While
            End Try
            Dim worker As New Thread(Sub() Serve(context))
            worker.IsBackground = True
            worker.Start()
        End While
    End Sub

    Private Sub Serve(context As HttpListenerContext)

        Dim request As HttpListenerRequest = context.Request
        ' The URLs handed out use the address the server was reached at.
        Dim base As String = request.Url.GetLeftPart(UriPartial.Authority) & "/"
        Dim updates As String = base & "software_updates/streamplayer/"

        Try
            Select Case request.Url.AbsolutePath
                Case "/station1"
                    Send_Stream(context, "Stand-in Radio One", Titles_One)
                Case "/station2"
                    Send_Stream(context, "Stand-in Radio Two", Titles_Two)
                Case "/stations.pls"
                    Send_Text(context, "audio/x-scpls", "[playlist]" & vbLf & "File1=" & base & "station2" & vbLf &
                              "Title1=Stand-in Radio Two" & vbLf & "NumberOfEntries=1" & vbLf & "Version=2" & vbLf)
                Case "/software_updates/streamplayer/update.xml"
                    Send_Text(context, "text/xml", "<item><version>99.0.0.0</version><url>" & updates & "StreamPlayer_Update.exe</url>" &
                              "<changelog>" & updates & "changelog.txt</changelog></item>")
                Case "/software_updates/streamplayer/changelog.txt"
                    Send_Text(context, "text/plain", "Version 99.0.0.0" & vbLf & "- Neue Sender" & vbLf &
                              "- Titelanzeige verbessert" & vbLf & "- Fehler behoben" & vbLf)
                Case "/software_updates/streamplayer/StreamPlayer_Update.exe"
                    Send_Bytes(context, 200, "application/octet-stream", Encoding.ASCII.GetBytes("MZ stand-in update"))
                Case "/index.php"
                    If request.HttpMethod = "POST" AndAlso request.QueryString("package") = "update" Then
                        Dim body As String
                        Using reader As New StreamReader(request.InputStream, request.ContentEncoding)
                            body = reader.ReadToEnd()
                        End Using
                        SyncLock Notifications
                            Notifications.Add(body)
                        End SyncLock
                        Console.WriteLine("update notification: " & body)
                        Send_Text(context, "text/plain", "OK")
                    Else
                        Send_Bytes(context, 404, "text/plain", Encoding.ASCII.GetBytes("Not Found"))
                    End If
                Case Else
                    Send_Bytes(context, 404, "text/plain", Encoding.ASCII.GetBytes("Not Found"))
            End Select
        Catch
            ' The client went away.
        End Try

        Try
            context.Response.Close()
        Catch
        End Try

    End Sub

    Private Sub Send_Text(context As HttpListenerContext, type As String, text As String)
        Send_Bytes(context, 200, type, Encoding.UTF8.GetBytes(text))
    End Sub

    Private Sub Send_Bytes(context As HttpListenerContext, status As Integer, type As String, data As Byte())
        context.Response.StatusCode = status
        context.Response.ContentType = type
        context.Response.ContentLength64 = data.Length
        context.Response.OutputStream.Write(data, 0, data.Length)
    End Sub

    Private Sub Send_Stream(context As HttpListenerContext, name As String, titles As String())

        Dim response As HttpListenerResponse = context.Response
        Dim with_meta As Boolean = context.Request.Headers("Icy-MetaData") = "1"

        response.StatusCode = 200
        ' The stream runs until the client closes. Mono's HttpListener chunks an HTTP/1.1 answer
        ' that has no length, which would mix chunk sizes into the ICY bytes, so give a length
        ' that is never reached (about 12 days at 2000 bytes a second).
        response.SendChunked = False
        response.ContentLength64 = Integer.MaxValue
        response.ContentType = "audio/mpeg"
        response.AddHeader("icy-name", name)
        response.AddHeader("icy-br", "16")
        response.AddHeader("icy-genre", "Stand-in")
        If with_meta Then response.AddHeader("icy-metaint", Meta_Interval.ToString)

        ' About 2000 bytes of silence a second in chunks of 200; the first 2000 go at once, so the
        ' first metadata block comes right after connecting.
        Dim silence(199) As Byte
        Dim sent As Long = 0
        Do
            response.OutputStream.Write(silence, 0, silence.Length)
            sent += silence.Length
            If sent Mod Meta_Interval = 0 Then
                If with_meta Then
                    Dim block As Byte() = Meta_Block(titles((Clock.ElapsedMilliseconds \ 1000 \ 3) Mod titles.Length))
                    response.OutputStream.Write(block, 0, block.Length)
                End If
            End If
            If sent >= Meta_Interval Then Thread.Sleep(100)
        Loop

    End Sub

    ' One length byte L, then L*16 bytes: StreamTitle='...'; padded with NUL bytes.
    Private Function Meta_Block(title As String) As Byte()
        Dim text As Byte() = Encoding.UTF8.GetBytes("StreamTitle='" & title & "';")
        Dim length As Integer = (text.Length + 15) \ 16
        Dim block(length * 16) As Byte
        block(0) = length
        Array.Copy(text, 0, block, 1, text.Length)
        Return block
    End Function

End Class
