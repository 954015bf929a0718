Imports System.IO
Imports Newtonsoft.Json.Linq
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Shared cache for photo-booth images: files on disk under the user's app data folder, kept 30
''' days by last write time, with downloads from a base address chosen per image type.
''' </summary>
Public Class ImageCache
    ' Use a single HttpClient instance to promote connection reuse
    Private Shared ReadOnly sharedClient As HttpClient = CreateHttpClient()

    Private Shared ReadOnly imageCacheDir As String
    Private Const CacheExpirationDays As Integer = 30
    Private Shared _configTask As Task(Of JObject)

    Shared Sub New()
        ' Runs once before first use: the folder is created and expired files are purged before
        ' any lookup.
        imageCacheDir = Path.Combine(Application.UserAppDataPath, "ImageCache")
        ' Ensure the cache directory exists
        If Not Directory.Exists(imageCacheDir) Then
            Directory.CreateDirectory(imageCacheDir)
        End If

        ' Clean up expired cache files
        CleanExpiredCache()
    End Sub
    Private Shared Function CreateHttpClient() As HttpClient
        Dim handler = New HttpClientHandler()
        ' Accepts a server certificate only when there are no policy errors.
        handler.ServerCertificateCustomValidationCallback = Function(sender, cert, chain, sslPolicyErrors)
                                                                ' Always accept the certificate if it's valid
                                                                If sslPolicyErrors = Net.Security.SslPolicyErrors.None Then
                                                                    Return True
                                                                End If

                                                                Return False
                                                            End Function

        ' Create the HttpClient with the custom handler
        Return New HttpClient(handler)
    End Function
    ' Using Async Function to LoadImage
    Public Shared Async Function LoadImageAsyncReturnImage(pictureBox As PictureBox, imageType As String, imageUrl As String, imageId As Integer) As Task(Of Image)
        Try
            ' The key uses the relative imageUrl, not the base address, so a change of base
            ' address in the config still hits old cache files.
            Dim cacheFilePath As String = GetCacheFilePath(imageId, imageUrl)
            ' Check if cached image exists and is still valid
            If IsCacheValid(cacheFilePath) Then
                Dim loadedImage = LoadImageFromCacheAsImage(cacheFilePath)
                If pictureBox IsNot Nothing Then
                    ' The box gets its own copy, as on the download path.
                    pictureBox.Image = New Bitmap(loadedImage)
                End If
                Return loadedImage
            End If
            ' No separator is added, so a base address must end with "/", as the fixed ones below
            ' do.
            Dim fullImageUrl As String = Await GetImageBaseUrlAsync(imageType) & imageUrl
            Return Await DownloadAndCacheImageAsyncReturnImage(pictureBox, fullImageUrl, cacheFilePath)
        Catch
            ' Every failure, including network and decode errors, yields Nothing rather than an
            ' exception.
            Return Nothing
        End Try
    End Function
    Public Shared Async Function LoadImageAsync(pictureBox As PictureBox, imageType As String, imageUrl As String, imageId As Integer) As Task
        Try
            Dim cacheFilePath As String = GetCacheFilePath(imageId, imageUrl)
            ' Check if cached image exists and is still valid
            If IsCacheValid(cacheFilePath) Then
                LoadImageFromCache(pictureBox, cacheFilePath)
                Return
            End If

            Dim fullImageUrl As String = Await GetImageBaseUrlAsync(imageType) & imageUrl
            Await DownloadAndCacheImageAsync(pictureBox, fullImageUrl, cacheFilePath)
        Catch ex As Exception

        End Try
    End Function
    Private Shared Function LoadImageFromCacheAsImage(cacheFilePath As String) As Image
        Try
            ' Open a FileStream to read the image file
            Using fs As New FileStream(cacheFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                ' Load the image from the FileStream
                Using img As Image = Image.FromStream(fs)
                    ' Create a copy of the image to avoid locking the file
                    Return New Bitmap(img)
                End Using
            End Using
        Catch ex As Exception
            ' Delete invalid cache file and rethrow the exception
            Try
                File.Delete(cacheFilePath)
            Catch
            End Try
            ' The unreadable file is removed before rethrowing, so the next request downloads it
            ' again.
            Throw
        End Try
    End Function
    Private Shared Sub LoadImageFromCache(pictureBox As PictureBox, cacheFilePath As String)
        ' Open a FileStream to read the image file
        Try
            Using fs As New FileStream(cacheFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                ' Load the image from the FileStream
                Using img As Image = Image.FromStream(fs)
                    ' Create a copy of the image to avoid locking the file
                    Dim imageCopy As New Bitmap(img)
                    ' Assign the image to the PictureBox
                    If pictureBox.InvokeRequired Then
                        pictureBox.Invoke(Sub() pictureBox.Image = imageCopy)
                    Else
                        pictureBox.Image = imageCopy
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' If the image cannot be loaded, delete the invalid cache file
            Try
                File.Delete(cacheFilePath)
            Catch
            End Try
            Throw
        End Try
    End Sub

    Private Shared Function GetCacheFilePath(imageId As Integer, imageUrl As String) As String
        ' Generate a unique filename based on imageId and a stable hash of the imageUrl
        Dim urlHash As Byte() = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(imageUrl))
        ' Name is the id plus the first 8 hash bytes as 16 hex digits, e.g. id 42 gives "42-" and
        ' 16 hex characters and ".jpg". The .jpg ending is kept whatever the real format, because
        ' both cleanup methods match only "*.jpg".
        Dim fileName As String = $"{imageId}-{BitConverter.ToString(urlHash, 0, 8).Replace("-", "")}.jpg"
        Return Path.Combine(imageCacheDir, fileName)
    End Function

    Private Shared Function IsCacheValid(cacheFilePath As String) As Boolean
        ' Check if the cache file exists and if it's not older than the expiration date
        If Not File.Exists(cacheFilePath) Then
            Return False
        End If

        Dim cacheFileInfo As New FileInfo(cacheFilePath)
        Dim expirationDate As DateTime = DateTime.Now.AddDays(-CacheExpirationDays)
        ' A file exactly 30 days old counts as expired here and in CleanExpiredCache, which
        ' deletes at <=.
        Return cacheFileInfo.LastWriteTime > expirationDate
    End Function

    Private Shared Sub CleanExpiredCache()
        Try
            Dim files As String() = Directory.GetFiles(imageCacheDir, "*.jpg")
            Dim expirationDate As DateTime = DateTime.Now.AddDays(-CacheExpirationDays)
            For Each filePath In files
                Dim cachedFileInfo As New FileInfo(filePath)
                If cachedFileInfo.LastWriteTime <= expirationDate Then
                    File.Delete(filePath)
                End If
            Next
        Catch ex As Exception
            ' Handle any exceptions during cache cleaning (e.g., log the error)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every cached .jpg regardless of age; errors stop the loop silently.
    ''' </summary>
    Public Shared Sub ClearCache()
        Try
            Dim files As String() = Directory.GetFiles(imageCacheDir, "*.jpg")
            For Each filePath In files
                File.Delete(filePath)
            Next
        Catch ex As Exception
            ' Handle any exceptions during cache cleaning (e.g., log the error)
        End Try
    End Sub

    ' Asynchronous method to download an image and cache it
    Private Shared Async Function DownloadAndCacheImageAsync(pictureBox As PictureBox, fullImageUrl As String, cacheFilePath As String) As Task
        Try
            Dim imageBytes As Byte() = Await sharedClient.GetByteArrayAsync(fullImageUrl)

            ' Load the image into a MemoryStream
            Using ms As New MemoryStream(imageBytes)
                ' Load the image from the MemoryStream
                Using img As Image = Image.FromStream(ms)
                    ' Create a copy of the image to avoid locking the stream
                    Dim imageCopy As New Bitmap(img)
                    ' Assign the image to the PictureBox
                    If pictureBox IsNot Nothing Then
                        If pictureBox.InvokeRequired Then
                            ' After an Await the code may be off the UI thread, so the assignment
                            ' is marshalled to the control's thread.
                            pictureBox.Invoke(Sub() pictureBox.Image = imageCopy)
                        Else
                            pictureBox.Image = imageCopy
                        End If
                    Else
                        ' Dispose of the imageCopy if not used
                        imageCopy.Dispose()
                    End If
                End Using
            End Using

            ' Save the image bytes to the cache asynchronously
            Try
                ' Writing comes after decoding, so bytes that Image.FromStream rejects are never
                ' cached.
                Using fs As New FileStream(cacheFilePath, FileMode.Create, FileAccess.Write, FileShare.None, 4096, True)
                    Await fs.WriteAsync(imageBytes, 0, imageBytes.Length)
                End Using
            Catch ex As Exception
                ' Handle exceptions during file I/O operations (e.g., log the error)
            End Try
        Catch ex As Exception
            ' Handle exceptions (e.g., network errors, unsupported image format)
            Throw
        End Try
    End Function
    Private Shared Async Function DownloadAndCacheImageAsyncReturnImage(pictureBox As PictureBox, fullImageUrl As String, cacheFilePath As String) As Task(Of Image)
        Try
            Dim imageBytes As Byte() = Await sharedClient.GetByteArrayAsync(fullImageUrl)

            ' Load the image into a MemoryStream
            Dim downloadedImage As Image
            Using ms As New MemoryStream(imageBytes)
                ' Load the image from the MemoryStream
                Using img As Image = Image.FromStream(ms)
                    ' Create a copy of the image to avoid locking the stream
                    downloadedImage = New Bitmap(img)
                End Using
            End Using

            ' Assign the image to the PictureBox if it's not null
            If pictureBox IsNot Nothing Then
                If pictureBox.InvokeRequired Then
                    ' The box gets its own copy, so the returned image and the displayed one can
                    ' be disposed independently.
                    pictureBox.Invoke(Sub() pictureBox.Image = New Bitmap(downloadedImage))
                Else
                    pictureBox.Image = New Bitmap(downloadedImage)
                End If
            End If

            ' Save the image bytes to the cache asynchronously
            Try
                ' FileMode.Create overwrites an expired file and resets its write time, which
                ' starts a new 30-day window.
                Using fs As New FileStream(cacheFilePath, FileMode.Create, FileAccess.Write, FileShare.None, 4096, True)
                    Await fs.WriteAsync(imageBytes, 0, imageBytes.Length)
                End Using
            Catch ex As Exception
                ' Handle exceptions during file I/O operations (e.g., log the error)
            End Try

            Return downloadedImage
        Catch ex As Exception
            ' Handle exceptions (e.g., network errors, unsupported image format)
            Return Nothing
        End Try
    End Function
    ' Helper function to get the base URL based on image type
    Private Shared Async Function GetImageBaseUrlAsync(imageType As String) As Task(Of String)
        Dim config As JObject
        Try
            ' Once stored, the same task is awaited by every later call, so the service config is
            ' requested once per process, or again after a request that failed.
            If _configTask Is Nothing OrElse _configTask.IsFaulted OrElse _configTask.IsCanceled Then
                _configTask = ApiService.GetServiceConfigAsync() ' Create and start the task if it doesn't exist
            End If
            config = Await _configTask
            ' If "image_urls" is not a JSON object, the cast throws and the catch below supplies
            ' the fixed addresses.
            Dim imageUrls As JObject = config("image_urls")

            ' Lookup order: the exact image type, then "default", then the fixed placeholder.
            If imageUrls IsNot Nothing AndAlso imageUrls.ContainsKey(imageType) Then
                Return imageUrls(imageType).ToString()
            ElseIf imageUrls IsNot Nothing AndAlso imageUrls.ContainsKey("default") Then
                Return imageUrls("default").ToString()
            End If
            Return "https://images.example/dslrbooth/placeholder/"
        Catch ex As Exception
            ' Only when the config cannot be read does "Faceswap" get its own fixed address.
            If imageType = "Faceswap" Then
                Return "https://images.example/ai-faceswap/portrait/"
            End If
            Return "https://images.example/dslrbooth/placeholder/"
        End Try
    End Function


End Class
