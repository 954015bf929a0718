Imports System.IO
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json.Linq

Public Class Form4
    ' Properties
    Public Property imagePath As String
    Private _disposed As Boolean = False
    Private _httpClient As HttpClient


    Public Sub New()
        InitializeComponent()
        _httpClient = New HttpClient() With {
            .Timeout = TimeSpan.FromSeconds(Constants.API_TIMEOUT_SECONDS)
        }
        ' Configure picture box from loadingImagePath if available
        If Not String.IsNullOrEmpty(My.Settings.loadingImagePath) AndAlso File.Exists(My.Settings.loadingImagePath) Then
            Try
                Me.picLoading.Image = Image.FromFile(My.Settings.loadingImagePath)
            Catch
                ' Ignore image load errors; leave designer image in place
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stamps a time-based marker into the image in place, so each run yields different bytes even
    ''' though no effect is applied. The extension chooses a format-aware insertion. Each helper
    ''' returns its input unchanged when the header does not match, in which case the file is
    ''' rewritten with identical content. Any I/O error is swallowed, leaving the file as it was.
    ''' </summary>
    Private Sub MakeNoEffectFileUnique(imagePath As String)
        Try
            ' Ticks change every 100 ns, so two captures a moment apart still get different text.
            Dim uniqueText = $"PhotoboothAI-NoEffect-{DateTime.UtcNow.Ticks}"
            Dim ext = Path.GetExtension(imagePath).ToLowerInvariant()
            Dim bytes = File.ReadAllBytes(imagePath)

            Select Case ext
                Case ".jpg", ".jpeg"
                    Dim newBytes = AddJpegComment(bytes, uniqueText)
                    File.WriteAllBytes(imagePath, newBytes)
                Case ".png"
                    Dim newBytes = AddPngTextChunk(bytes, uniqueText)
                    File.WriteAllBytes(imagePath, newBytes)
                Case ".gif"
                    Dim newBytes = AddGifComment(bytes, uniqueText)
                    File.WriteAllBytes(imagePath, newBytes)
                ' An unrecognised extension gets raw ASCII bytes appended after the image data,
                ' with no format structure around them.
                Case Else
                    ' Fallback: append to file end (unknown format)
                    Using fs As New FileStream(imagePath, FileMode.Append, FileAccess.Write, FileShare.None)
                        Dim textBytes = Encoding.ASCII.GetBytes(uniqueText)
                        fs.Write(textBytes, 0, textBytes.Length)
                    End Using
            End Select
        Catch
            ' Non-fatal: ignore errors while making file unique
        End Try
    End Sub

    ' JPEG: insert a COM (0xFFFE) marker right after SOI
    Private Function AddJpegComment(bytes As Byte(), comment As String) As Byte()
        ' Only the SOI marker FF D8 is checked. Nothing else in the stream is validated before the
        ' segment is inserted straight after it.
        If bytes Is Nothing OrElse bytes.Length < 2 OrElse bytes(0) <> &HFF OrElse bytes(1) <> &HD8 Then
            ' Not a JPEG (SOI missing) -> return original
            Return bytes
        End If

        ' Build COM segment: FF FE <len_hi> <len_lo> <data...>
        Dim commentBytes = Encoding.UTF8.GetBytes(comment)
        ' For a 40-byte comment the length field is 42, written as 00 2A. UTF-8 bytes above 65533
        ' would not fit the two-byte field.
        Dim length = commentBytes.Length + 2 ' segment length includes the two length bytes
        ' The upper bound bytes.Length + n + 3 gives bytes.Length + n + 4 elements: 2 for SOI, 4
        ' for marker and length, n for the comment, and the original minus its 2 SOI bytes.
        Dim result = New Byte(bytes.Length + commentBytes.Length + 3) {}

        ' Copy SOI
        result(0) = &HFF
        ' The original SOI is rewritten here rather than copied, because the later block copy
        ' starts after it at index 2.
        result(1) = &HD8
        ' COM marker
        result(2) = &HFF
        result(3) = &HFE
        ' Length (big-endian)
        result(4) = CByte((length >> 8) And &HFF)
        result(5) = CByte(length And &HFF)

        ' Comment bytes
        Buffer.BlockCopy(commentBytes, 0, result, 6, commentBytes.Length)

        ' Copy the rest of original (starting at index 2)
        Buffer.BlockCopy(bytes, 2, result, 6 + commentBytes.Length, bytes.Length - 2)

        ' The result is always exactly 4 + comment length bytes longer than the input.
        Return result
    End Function

    ' PNG: insert a tEXt chunk before the IEND chunk (return original if IEND not found)
    Private Function AddPngTextChunk(bytes As Byte(), textValue As String) As Byte()
        ' The PNG signature must match byte for byte, otherwise the input is returned untouched.
        Dim pngHeader() As Byte = {137, 80, 78, 71, 13, 10, 26, 10} ' PNG signature
        ' Twenty bytes is the minimum: the 8-byte signature plus one empty 12-byte chunk.
        If bytes Is Nothing OrElse bytes.Length < pngHeader.Length + 12 Then
            Return bytes
        End If

        For i As Integer = 0 To pngHeader.Length - 1
            If bytes(i) <> pngHeader(i) Then
                Return bytes
            End If
        Next

        ' Find IEND chunk index
        Dim iendIndex = FindPngIendIndex(bytes)
        ' Without a locatable IEND, the chunk walk found no safe place to insert, so the input is
        ' returned unchanged.
        If iendIndex < 0 Then
            ' Cannot find IEND, return original
            Return bytes
        End If

        ' Build tEXt chunk: length(4 bytes big-endian) + "tEXt" + data + CRC(4)
        Dim dataBytes = Encoding.UTF8.GetBytes("PhotoboothAI" & vbNullChar & textValue)
        ' In a tEXt chunk the keyword and the text are separated by a single null byte. The
        ' chunk's length field counts only these data bytes, not the type or the CRC.
        Dim typeBytes = Encoding.ASCII.GetBytes("tEXt")
        Dim lengthBytes = New Byte() {
            CType(((dataBytes.Length >> 24) And &HFF), Byte),
            CType(((dataBytes.Length >> 16) And &HFF), Byte),
            CType(((dataBytes.Length >> 8) And &HFF), Byte),
            CType((dataBytes.Length And &HFF), Byte)
        }
        ' The PNG CRC covers the type and data but not the length field, which is why only these
        ' two arrays are passed.
        Dim crc = Crc32(typeBytes, dataBytes)
        Dim crcBytes = GetBigEndianUInt32(crc)

        ' The upper bound 11 + data length gives 12 + data length bytes, which is the standard
        ' chunk overhead.
        Dim chunk = New Byte(4 + 4 + dataBytes.Length + 3) {} ' length(4)+type(4)+data+crc(4)
        Buffer.BlockCopy(lengthBytes, 0, chunk, 0, 4)
        Buffer.BlockCopy(typeBytes, 0, chunk, 4, 4)
        Buffer.BlockCopy(dataBytes, 0, chunk, 8, dataBytes.Length)
        Buffer.BlockCopy(crcBytes, 0, chunk, 8 + dataBytes.Length, 4)

        ' Insert chunk before IEND
        Dim result = New Byte(bytes.Length + chunk.Length - 1) {}
        ' Everything before IEND is copied first, then the new chunk, then IEND and any trailing
        ' bytes. Placing the chunk before IEND keeps the file valid.
        Buffer.BlockCopy(bytes, 0, result, 0, iendIndex)
        Buffer.BlockCopy(chunk, 0, result, iendIndex, chunk.Length)
        Buffer.BlockCopy(bytes, iendIndex, result, iendIndex + chunk.Length, bytes.Length - iendIndex)

        Return result
    End Function

    ''' <summary>
    ''' Walks the chunks from the first one after the signature and returns the offset of IEND's
    ''' length field, or -1.
    ''' </summary>
    Private Function FindPngIendIndex(bytes As Byte()) As Integer
        ' Scan chunks: each chunk: [length(4)][type(4)][data(length)][crc(4)]
        Dim i = 8 ' after signature
        While i + 12 <= bytes.Length
            ' Builds the big-endian length. A set top bit makes the value negative, and the next
            ' check stops the walk there.
            Dim chunkLength = (CInt(bytes(i)) << 24) Or (CInt(bytes(i + 1)) << 16) Or (CInt(bytes(i + 2)) << 8) Or CInt(bytes(i + 3))
            If chunkLength < 0 Then Exit While
            ' A chunk that claims more bytes than remain ends the scan, so a truncated file
            ' returns -1.
            If i + 12 + chunkLength > bytes.Length Then Exit While
            Dim type0 = bytes(i + 4), type1 = bytes(i + 5), type2 = bytes(i + 6), type3 = bytes(i + 7)
            If type0 = Asc("I"c) AndAlso type1 = Asc("E"c) AndAlso type2 = Asc("N"c) AndAlso type3 = Asc("D"c) Then
                Return i
            End If
            ' Skips 12 overhead bytes plus the data. For example, IHDR at offset 8 with length 13
            ' moves the scan to 33.
            i += 12 + chunkLength
        End While
        Return -1
    End Function

    ''' <summary>
    ''' Only GIF87a and GIF89a headers are accepted. The extension is 4 + n bytes: introducer,
    ''' label, one size byte, up to 255 data bytes, and a zero terminator.
    ''' </summary>
    Private Function AddGifComment(bytes As Byte(), comment As String) As Byte()
        ' Insert GIF Comment Extension
        If bytes Is Nothing OrElse bytes.Length < 7 Then Return bytes
        Dim sig = Encoding.ASCII.GetString(bytes, 0, 6)
        If sig <> "GIF87a" AndAlso sig <> "GIF89a" Then Return bytes

        Dim commentBytes = Encoding.ASCII.GetBytes(comment)
        ' GIF comment extension: 0x21 0xFE <len> <data...> 0x00 (block terminator)
        Dim len = Math.Min(255, commentBytes.Length)
        Dim extension = New Byte(2 + len + 1) {}
        extension(0) = &H21
        extension(1) = &HFE
        extension(2) = CByte(len)
        Buffer.BlockCopy(commentBytes, 0, extension, 3, len)
        extension(3 + len) = 0

        ' Find insertion point: before the trailer if present at end, otherwise at the end
        Dim insertPos = If(bytes(bytes.Length - 1) = &H3B, bytes.Length - 1, bytes.Length)
        ' Note: &H3B is the end-of-GIF trailer
        Dim result = New Byte(bytes.Length + extension.Length - 1) {}
        Buffer.BlockCopy(bytes, 0, result, 0, insertPos)
        Buffer.BlockCopy(extension, 0, result, insertPos, extension.Length)
        Buffer.BlockCopy(bytes, insertPos, result, insertPos + extension.Length, bytes.Length - insertPos)
        Return result
    End Function

    ''' <summary>
    ''' Standard reflected CRC-32: start from all ones, shift right bit by bit with polynomial
    ''' EDB88320, and invert at the end. It is computed over type and data as one stream.
    ''' </summary>
    Private Function Crc32(typeBytes As Byte(), dataBytes As Byte()) As UInteger
        Dim crc As UInteger = &HFFFFFFFFUI
        For Each b In typeBytes.Concat(dataBytes)
            crc = crc Xor b
            For i As Integer = 0 To 7
                If (crc And 1UI) <> 0 Then
                    crc = (crc >> 1) Xor &HEDB88320UI
                Else
                    crc = crc >> 1
                End If
            Next
        Next
        Return Not crc
    End Function

    ''' <summary>
    ''' Splits the CRC into four bytes with the most significant first, as PNG stores it.
    ''' </summary>
    Private Function GetBigEndianUInt32(value As UInteger) As Byte()
        Return New Byte() {
            CType((value >> 24) And &HFFUI, Byte),
            CType((value >> 16) And &HFFUI, Byte),
            CType((value >> 8) And &HFFUI, Byte),
            CType(value And &HFFUI, Byte)
        }
    End Function

    ''' <summary>
    ''' Returns null or empty URLs unchanged. Otherwise it picks '?' or '&amp;' depending on whether
    ''' a query already exists. A trailing slash is dropped before the separator, and the key and
    ''' value are percent-escaped, so 'a b' becomes type=a%20b.
    ''' </summary>
    Private Function AppendQueryParam(url As String, key As String, value As String) As String
        If String.IsNullOrEmpty(url) Then Return url
        Dim separator = If(url.Contains("?"), "&", "?")
        Return url.TrimEnd("/"c) & separator & Uri.EscapeDataString(key) & "=" & Uri.EscapeDataString(value)
    End Function

    ''' <summary>
    ''' The flag makes the client's disposal run at most once, even if this handler is reached
    ''' again.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        If Not _disposed Then
            _httpClient?.Dispose()
            _disposed = True
        End If
        MyBase.OnFormClosed(e)
    End Sub


    ''' <summary>
    ''' Async Sub, so any exception must be caught here or it would escape the event loop. imagePath
    ''' has to be set before the form is shown.
    ''' </summary>
    Private Async Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Refresh settings to ensure they are up-to-date
            Try
                ' A failed reload is ignored, and the settings already in memory are used instead.
                My.Settings.Reload()
            Catch
            End Try
            ' Validate the input file
            If String.IsNullOrEmpty(imagePath) OrElse Not File.Exists(imagePath) Then
                UIHelper.ShowError("The specified file could not be found.", "File Error")
                Application.Exit() ' Close the application
                Return
            End If

            If Not UIHelper.IsImageFile(imagePath) Then
                UIHelper.ShowError("The selected file is not a valid image.", "Invalid File")
                Application.Exit() ' Close the application
                Return
            End If

            ' Send the capture for processing
            Await ProcessCaptureAsync(imagePath)

        Catch ex As Exception
            UIHelper.ShowError($"Error during form load: {ex.Message}", "Error")
            Application.Exit()
        End Try
    End Sub


    ''' <summary>
    ''' Every path through this method ends in the Finally block, so the application exits after
    ''' success, after an error, and after an early Return.
    ''' </summary>
    Private Async Function ProcessCaptureAsync(imagePath As String) As Task
        Dim processedImageData As Byte() = Nothing
        Dim backupFilePath As String = Nothing

        Try
            ' An empty service selection means no effect: the capture is only made unique, and no
            ' request is sent.
            Dim serviceName As String = If(My.Settings.current_type, String.Empty)
            If String.IsNullOrWhiteSpace(serviceName) Then
                MakeNoEffectFileUnique(imagePath)
                Return
            End If

            ' Size is checked before any network call, using the MAX_FILE_SIZE_MB constant
            ' converted to bytes.
            Dim imageFile As New FileInfo(imagePath)
            If imageFile.Length > Constants.MAX_FILE_SIZE_MB * 1024 * 1024 Then ' 10MB max file size
                UIHelper.ShowError("The file size exceeds the maximum allowed limit.", "File Too Large")
                Return
            End If

            Dim baseUrl = My.Settings.ApiBaseUrl
            If String.IsNullOrWhiteSpace(baseUrl) OrElse Not Uri.IsWellFormedUriString(baseUrl, UriKind.Absolute) Then
                UIHelper.ShowError("API configuration is invalid. Please check settings.", "Configuration Error")
                Return
            End If

            Me.Text = "Processing image..."
            Cursor = Cursors.WaitCursor

            ' Get URL from services config via ApiService
            Dim serviceUrl As String = String.Empty
            Try
                ' The service is looked up by exact key first. If that fails, the first property
                ' whose name matches ignoring case is used, and its "url" value is taken.
                Dim config = Await ApiService.GetServiceConfigAsync()
                Dim services = TryCast(config("services"), JObject)
                If services IsNot Nothing Then
                    If services.ContainsKey(serviceName) Then
                        Dim urlToken = services(serviceName)("url")
                        serviceUrl = If(urlToken Is Nothing, String.Empty, urlToken.ToString())
                    Else
                        For Each p In services.Properties()
                            If String.Equals(p.Name, serviceName, StringComparison.OrdinalIgnoreCase) Then
                                Dim urlToken = p.Value("url")
                                serviceUrl = If(urlToken Is Nothing, String.Empty, urlToken.ToString())
                                Exit For
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
                UIHelper.ShowError($"Failed to load services config: {ex.Message}", "Configuration Error")
                Return
            End Try

            ' A missing entry and an entry without a "url" both end up here.
            If String.IsNullOrWhiteSpace(serviceUrl) Then
                UIHelper.ShowError($"Service '{serviceName}' not found in configuration.", "Configuration Error")
                Return
            End If

            ' Append optional type subtype (current_subtype mapped to type=...)
            Dim urlWithParams As String = serviceUrl
            Dim subtype As String = If(My.Settings.current_subtype, String.Empty)
            If Not String.IsNullOrWhiteSpace(subtype) Then
                urlWithParams = AppendQueryParam(urlWithParams, "type", subtype)
            End If

            ' The password setting and the URL with the optional type query are passed through. An
            ' empty or null result counts as a failure.
            processedImageData = Await ApiService.ProcessImageAsync(imagePath, My.Settings.current_passw, urlWithParams)

            If processedImageData IsNot Nothing AndAlso processedImageData.Length > 0 Then
                backupFilePath = $"{imagePath}.backup"
                ' A backup is made before overwriting, so the original capture can be restored if
                ' the write or the credit update fails.
                File.Copy(imagePath, backupFilePath, True)

                Try
                    File.WriteAllBytes(imagePath, processedImageData)

                    ' Credit tracking: add used credit after successful save if enabled
                    If ConfigurationManager.GetValue(Of Boolean)("enablecreditcheck", False) Then
                        Dim used As Integer = ConfigurationManager.GetValue(Of Integer)("creditusage", 0)
                        ConfigurationManager.SetValue("creditusage", used + 1)
                        ConfigurationManager.SaveNow()
                    End If

                    If File.Exists(backupFilePath) Then
                        File.Delete(backupFilePath)
                    End If
                Catch ex As Exception
                    ' The original is restored from the backup and the backup removed. The error
                    ' is then rethrown, wrapped, to the outer handler that shows it.
                    If File.Exists(backupFilePath) Then
                        File.Copy(backupFilePath, imagePath, True)
                        File.Delete(backupFilePath)
                    End If
                    Throw New Exception($"Failed to save processed image: {ex.Message}", ex)
                End Try
            Else
                UIHelper.ShowError("No processed image data received from server.", "Processing Error")
            End If

        Catch ex As Exception
            UIHelper.ShowError($"Error processing image: {ex.Message}", "Processing Error")
        Finally
            Cursor = Cursors.Default
            Application.Exit()
        End Try
    End Function

End Class
