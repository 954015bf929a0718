Imports System.IO
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' The program's HTTP client for its back end at My.Settings.ApiBaseUrl. A non-success status
''' throws; JSON values come back as plain .NET values.
''' </summary>
Public Class ApiService
    Private Shared ReadOnly client As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(Constants.API_TIMEOUT_SECONDS)}

    ''' <summary>The back end's address for the endpoint, with the query given as name, value pairs.</summary>
    Private Shared Function BuildUrl(endpoint As String, ParamArray query As String()) As String
        Dim url As String = My.Settings.ApiBaseUrl.TrimEnd("/"c) & endpoint
        For i As Integer = 0 To query.Length - 1 Step 2
            url &= If(i = 0, "?", "&") & query(i) & "=" & Uri.EscapeDataString(If(query(i + 1), ""))
        Next
        Return url
    End Function

    Private Shared Async Function ReadJsonAsync(request As Task(Of HttpResponseMessage)) As Task(Of JToken)
        Using response = Await request
            response.EnsureSuccessStatusCode()
            Return JToken.Parse(Await response.Content.ReadAsStringAsync())
        End Using
    End Function

    Public Shared Async Function LoginAsync(username As String, password As String) As Task(Of Dictionary(Of String, Object))
        Dim body As New StringContent(JsonConvert.SerializeObject(New With {username, password}), Text.Encoding.UTF8, "application/json")
        Return (Await ReadJsonAsync(client.PostAsync(BuildUrl(Constants.ENDPOINT_LOGIN), body))).ToObject(Of Dictionary(Of String, Object))()
    End Function

    Public Shared Async Function GetUserCreditAsync(username As String) As Task(Of Dictionary(Of String, Object))
        Return (Await ReadJsonAsync(client.GetAsync(BuildUrl(Constants.ENDPOINT_USER_CREDIT, "username", username)))).ToObject(Of Dictionary(Of String, Object))()
    End Function

    Public Shared Async Function GetEventsAsync(username As String, userId As String) As Task(Of List(Of Dictionary(Of String, Object)))
        Return (Await ReadJsonAsync(client.GetAsync(BuildUrl(Constants.ENDPOINT_EVENTS, "username", username, "user_id", userId)))).ToObject(Of List(Of Dictionary(Of String, Object)))()
    End Function

    Public Shared Async Function GetImagesAsync(eventId As Integer, username As String, userId As String) As Task(Of List(Of Dictionary(Of String, Object)))
        Dim url As String = BuildUrl(Constants.ENDPOINT_IMAGES, "event_id", eventId.ToString(), "username", username, "user_id", userId)
        Return (Await ReadJsonAsync(client.GetAsync(url))).ToObject(Of List(Of Dictionary(Of String, Object)))()
    End Function

    ''' <summary>image_urls (base addresses per service and "default") and services (each with its url).</summary>
    Public Shared Async Function GetServiceConfigAsync() As Task(Of JObject)
        Return CType(Await ReadJsonAsync(client.GetAsync(BuildUrl(Constants.ENDPOINT_SERVICE_CONFIG))), JObject)
    End Function

    ''' <summary>
    ''' Posts the photo and the effect's token to the service's URL and returns the processed
    ''' image; the timeout is My.Settings.apiTimeout seconds.
    ''' </summary>
    Public Shared Async Function ProcessImageAsync(imagePath As String, token As String, serviceUrl As String) As Task(Of Byte())
        Using processClient As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(My.Settings.apiTimeout)}
            Using form As New MultipartFormDataContent()
                form.Add(New StringContent(If(token, "")), "token")
                form.Add(New ByteArrayContent(File.ReadAllBytes(imagePath)), "image", Path.GetFileName(imagePath))
                Using response = Await processClient.PostAsync(serviceUrl, form)
                    response.EnsureSuccessStatusCode()
                    Return Await response.Content.ReadAsByteArrayAsync()
                End Using
            End Using
        End Using
    End Function
End Class
