' Start parses data.json once, then hands each incoming request to AnswerAsync on a task of its
' own, so requests can run at the same time over one shared JObject, which they only read; /images
' deep-clones an effect before adding to it. AnswerAsync picks a route from the path and builds
' either JSON or image bytes. A Refusal becomes its own status code, and any other exception
' becomes 400; in both cases the message is sent as JSON. Tile drawing runs under the drawing
' lock. ProcessAsync accepts the token only if an effect of that ai service holds it.
Imports System.Drawing.Imaging
Imports System.Net.Http
Imports System.Threading.Tasks

''' <summary>
''' Stand-in for the program's remote back end, which cannot be had here: login, credit, events,
''' effects, the service config, the effects' images and the AI processing service. It listens on
''' 127.0.0.1 at the port given on its command line and answers every call from data.json; the
''' "processing" returns the uploaded photo in grayscale, standing in for the AI renderer.
''' </summary>
Public Module Backend

    Sub Main(args As String())
        Start(Integer.Parse(args(0)))
        Console.WriteLine($"Back-end stand-in listening on http://127.0.0.1:{args(0)}")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>Starts answering on the port and returns the listener (Stop ends it).</summary>
    Public Function Start(port As Integer) As HttpListener
        Dim data = JObject.Parse(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.json")))
        Dim listener As New HttpListener()
        listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        listener.Start()
        Task.Run(Async Function()
                     Try
                         While listener.IsListening
                             Dim context = Await listener.GetContextAsync()
                             Dim unused = Task.Run(Function() AnswerAsync(context, data))
                         End While
                     Catch
                         ' The listener was stopped.
                     End Try
                 End Function)
        Return listener
    End Function

    Private Class Refusal
        Inherits Exception
        Public ReadOnly Status As Integer
        Public Sub New(status As Integer, message As String)
            MyBase.New(message)
            Me.Status = status
        End Sub
    End Class

    Private Async Function AnswerAsync(context As HttpListenerContext, data As JObject) As Task
        Dim request = context.Request
        Dim response = context.Response
        Dim body As Byte() = Nothing
        Try
            Dim q = request.QueryString
            Dim route = request.Url.AbsolutePath.TrimEnd("/"c)
            Dim ownAddress = $"http://{request.Url.Authority}"
            response.ContentType = "application/json"
            Dim json As JToken = Nothing
            If route = "/login" Then
                Dim login = JObject.Parse(New StreamReader(request.InputStream).ReadToEnd())
                Dim user = FindUser(data, CStr(login("username")))
                If user IsNot Nothing AndAlso CStr(user("password")) = CStr(login("password")) Then
                    json = New JObject From {{"success", True}, {"user_id", user("id")}, {"message", "Login successful."}}
                Else
                    json = New JObject From {{"success", False}, {"message", "Invalid username or password."}}
                End If
            ElseIf route = "/user-credit" Then
                Dim user = FindUser(data, q("username"))
                If user Is Nothing Then Throw New Refusal(404, "Unknown user.")
                json = New JObject From {{"credit", user("credit")}}
            ElseIf route = "/events" Then
                json = New JArray(AskingUser(data, q)("events").Select(
                    Function(ev)
                        Dim entry As New JObject From {{"id", ev("id")}, {"name", ev("name")}}
                        ' An event listed without its effects is sent without a count.
                        If ev("effects") IsNot Nothing Then entry("count") = ev("effects").Count()
                        Return entry
                    End Function))
            ElseIf route = "/images" Then
                Dim ev = AskingUser(data, q)("events").FirstOrDefault(Function(e) CStr(e("id")) = q("event_id"))
                If ev Is Nothing Then Throw New Refusal(404, "Unknown event.")
                json = New JArray(ev("effects").Select(
                    Function(id)
                        Dim effect = CType(FindEffect(data, CInt(id)).DeepClone(), JObject)
                        effect("image") = $"effects/{id}.jpg"
                        effect("thumbnail") = $"/thumbs/{id}.jpg"
                        Return effect
                    End Function))
            ElseIf route = "/service-config" Then
                Dim imageUrls As New JObject From {{"default", ownAddress & "/files/"}}
                Dim services As New JObject()
                For Each name In data("effects").Select(Function(e) CStr(e("ai"))).Distinct()
                    imageUrls(name) = ownAddress & "/files/"
                    services(name) = New JObject From {{"url", ownAddress & "/process-image/" & Uri.EscapeDataString(name)}}
                Next
                json = New JObject From {{"image_urls", imageUrls}, {"services", services}}
            ElseIf route.StartsWith("/files/effects/") Then
                Dim effect = FindEffect(data, CInt(Val(Path.GetFileNameWithoutExtension(route))))
                If effect Is Nothing Then Throw New Refusal(404, "Unknown image.")
                response.ContentType = "image/jpeg"
                SyncLock drawing
                    body = DrawTile(CInt(effect("id")), CStr(effect("name")))
                End SyncLock
            ElseIf route.StartsWith("/process-image/") Then
                body = Await ProcessAsync(request, data, Uri.UnescapeDataString(route.Substring("/process-image/".Length)))
                response.ContentType = "application/octet-stream"
            Else
                Throw New Refusal(404, "No such call.")
            End If
            If body Is Nothing Then body = Text.Encoding.UTF8.GetBytes(json.ToString())
        Catch ex As Exception
            response.StatusCode = If(TypeOf ex Is Refusal, CType(ex, Refusal).Status, 400)
            response.ContentType = "application/json"
            body = Text.Encoding.UTF8.GetBytes(New JObject From {{"message", ex.Message}}.ToString())
        End Try
        response.ContentLength64 = body.Length
        response.OutputStream.Write(body, 0, body.Length)
        response.Close()
    End Function

    Private Function FindUser(data As JObject, username As String) As JToken
        Return data("users").FirstOrDefault(Function(u) String.Equals(CStr(u("username")), username, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function FindEffect(data As JObject, id As Integer) As JToken
        Return data("effects").FirstOrDefault(Function(e) CInt(e("id")) = id)
    End Function

    ''' <summary>The user named by "username", when "user_id" holds that user's id or name.</summary>
    Private Function AskingUser(data As JObject, q As Specialized.NameValueCollection) As JToken
        Dim user = FindUser(data, q("username"))
        If user Is Nothing Then Throw New Refusal(404, "Unknown user.")
        If q("user_id") <> CStr(user("id")) AndAlso Not String.Equals(q("user_id"), CStr(user("username")), StringComparison.OrdinalIgnoreCase) Then
            Throw New Refusal(403, "The user id does not belong to this user.")
        End If
        Return user
    End Function

    ''' <summary>libgdiplus draws text from one thread at a time.</summary>
    Private ReadOnly drawing As New Object()

    ''' <summary>The effect's name on a tile coloured from its id.</summary>
    Private Function DrawTile(id As Integer, name As String) As Byte()
        Using tile As New Bitmap(300, 400)
            Using g = Graphics.FromImage(tile)
                g.Clear(Color.FromArgb(60 + id * 37 Mod 160, 60 + id * 71 Mod 160, 60 + id * 113 Mod 160))
                Try
                    Using font As New Font(FontFamily.GenericSansSerif, 28, FontStyle.Bold)
                        g.DrawString(name, font, Brushes.White, New RectangleF(0, 0, 300, 400),
                                     New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})
                    End Using
                Catch
                    ' No font on this machine: the coloured tile alone.
                End Try
            End Using
            Using ms As New MemoryStream()
                tile.Save(ms, ImageFormat.Jpeg)
                Return ms.ToArray()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Reads the multipart upload (token and image), refuses a token that no effect of the service
    ''' holds, and returns the photo in grayscale in its own format.
    ''' </summary>
    Private Async Function ProcessAsync(request As HttpListenerRequest, data As JObject, service As String) As Task(Of Byte())
        Dim upload As New StreamContent(request.InputStream)
        upload.Headers.TryAddWithoutValidation("Content-Type", request.ContentType)
        Dim parts = Await upload.ReadAsMultipartAsync()
        Dim part = Function(name As String) parts.Contents.First(Function(p) p.Headers.ContentDisposition.Name.Trim(""""c) = name)
        Dim token = Await part("token").ReadAsStringAsync()
        If Not data("effects").Any(Function(e) String.Equals(CStr(e("ai")), service, StringComparison.OrdinalIgnoreCase) AndAlso CStr(e("passw")) = token) Then
            Throw New Refusal(403, "Invalid token for this service.")
        End If
        Using photo = Image.FromStream(New MemoryStream(Await part("image").ReadAsByteArrayAsync()))
            Using gray As New Bitmap(photo.Width, photo.Height)
                Using g = Graphics.FromImage(gray)
                    Dim matrix As New ColorMatrix(New Single()() {
                        New Single() {0.3F, 0.3F, 0.3F, 0, 0}, New Single() {0.59F, 0.59F, 0.59F, 0, 0},
                        New Single() {0.11F, 0.11F, 0.11F, 0, 0}, New Single() {0, 0, 0, 1, 0}, New Single() {0, 0, 0, 0, 1}})
                    Dim attributes As New ImageAttributes()
                    attributes.SetColorMatrix(matrix)
                    g.DrawImage(photo, New Rectangle(0, 0, photo.Width, photo.Height), 0, 0, photo.Width, photo.Height, GraphicsUnit.Pixel, attributes)
                End Using
                Using ms As New MemoryStream()
                    gray.Save(ms, If(photo.RawFormat.Equals(ImageFormat.Jpeg), ImageFormat.Jpeg, ImageFormat.Png))
                    Return ms.ToArray()
                End Using
            End Using
        End Using
    End Function
End Module
