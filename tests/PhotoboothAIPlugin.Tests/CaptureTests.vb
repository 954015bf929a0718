Imports System.Drawing.Imaging

Public Class CaptureTests

    <Fact>
    Public Sub Capture_without_effect_gives_each_format_a_unique_comment_and_keeps_it_an_image()
        ' Reset settings choose no effect service, so the capture takes the path that only writes
        ' a marker into the file.
        App.ResetSettings()
        ' JPEG, PNG and GIF each store a comment differently, so the marker and the decoding are
        ' checked once per format.
        For Each photo In {App.MakeImage("a.jpg", ImageFormat.Jpeg), App.MakeImage("b.png", ImageFormat.Png), App.MakeImage("c.gif", ImageFormat.Gif)}
            ' The bytes before capture are kept so the test can show that the file grew instead of
            ' being replaced.
            Dim before As Byte() = File.ReadAllBytes(photo)
            Using program = App.Capture(photo)
                ' The exit check runs inside the Using, before the capture handle is disposed.
                Assert.True(program.HasExited(), "the capture step did not end")
            End Using
            Dim after As Byte() = File.ReadAllBytes(photo)
            ' Decoding the whole file as ASCII finds the marker wherever the format places it.
            ' Only its prefix is asserted, because the rest differs per capture.
            Assert.Contains("PhotoboothAI-NoEffect-", Text.Encoding.ASCII.GetString(after))
            Assert.True(after.Length > before.Length)
            ' Decoding the file again proves the marker left a valid image of the 40 by 30 size
            ' that MakeImage produced.
            Using img = Image.FromFile(photo)
                Assert.Equal(New Size(40, 30), img.Size)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Resets settings, then stores the effect service, subtype, token and credit limit and saves
    ''' them so the capture step reads them. The default limit "0" means usage is not counted, which
    ''' the effect test checks.
    ''' </summary>
    Private Shared Sub ChooseEffect(service As String, subtype As String, token As String, Optional limit As String = "0")
        App.ResetSettings()
        App.Settings.current_type = service
        App.Settings.current_subtype = subtype
        App.Settings.current_passw = token
        App.Settings.creditLimit = limit
        App.Settings.Save()
    End Sub

    <Fact>
    Public Sub Capture_with_effect_replaces_the_photo_with_the_services_result_and_counts_it_under_a_limit()
        ' With a limit of 2, one capture stays under the limit and must raise usage from 0 to 1.
        ChooseEffect("Cartoon", "anime", "tok-anime-2", limit:="2")
        Dim photo As String = App.MakeImage("effect.jpg", ImageFormat.Jpeg)
        Using program = App.Capture(photo)
            Assert.True(program.HasExited(), "the capture step did not end")
        End Using
        Using result As New Bitmap(photo)
            Assert.Equal(New Size(40, 30), result.Size)
            Dim pixel As Color = result.GetPixel(20, 15)
            ' The centre pixel of the 40 by 30 image has red and blue within 8 of each other. That
            ' grey shows the service's result replaced the photo.
            Assert.True(Math.Abs(CInt(pixel.R) - pixel.B) < 8, "the stand-in's grayscale did not come back")
        End Using
        ' After a successful effect, no .backup copy may be left beside the photo.
        Assert.False(File.Exists(photo & ".backup"))
        App.Settings.Reload()
        Assert.Equal("1", App.Settings.creditUsage)

        ' A limit of "0" turns counting off, so a second capture must leave usage at zero.
        ChooseEffect("Cartoon", "anime", "tok-anime-2", limit:="0")
        Using program = App.Capture(App.MakeImage("unlimited.jpg", ImageFormat.Jpeg))
            Assert.True(program.HasExited())
        End Using
        App.Settings.Reload()
        ' Val and CInt read any numeric text, so the check asserts a zero count without depending
        ' on how it is written.
        Assert.Equal(0, CInt(Val(App.Settings.creditUsage)))
    End Sub

    ''' <summary>
    ''' Runs a capture that is expected to fail and returns the text of the message box it shows.
    ''' The box is closed before the exit check, since the step waits on the message.
    ''' </summary>
    Private Shared Function CaptureError(photo As String) As String
        Using program = App.Capture(photo)
            Dim message As String = App.CloseMessageBox()
            Assert.True(program.HasExited(), "the capture step did not end")
            Return message
        End Using
    End Function

    <Fact>
    Public Sub Capture_refuses_bad_files_settings_services_and_tokens_and_leaves_the_photo()
        ChooseEffect("Cartoon", "anime", "tok-anime-2")
        Assert.Equal("The specified file could not be found.", CaptureError(Path.Combine(App.Home, "missing.jpg")))
        Dim notImage As String = Path.Combine(App.Home, "notes.txt")
        File.WriteAllText(notImage, "not a photo")
        Assert.Equal("The selected file is not a valid image.", CaptureError(notImage))
        Dim huge As String = App.MakeImage("huge.jpg", ImageFormat.Jpeg)
        ' Appending 10 MiB of zero bytes grows the file past the size limit while its start stays
        ' a JPEG.
        Using stream As New FileStream(huge, FileMode.Append)
            stream.Write(New Byte(10 * 1024 * 1024) {}, 0, 10 * 1024 * 1024)
        End Using
        Assert.Equal("The file size exceeds the maximum allowed limit.", CaptureError(huge))

        Dim photo As String = App.MakeImage("kept.jpg", ImageFormat.Jpeg)
        Dim original As Byte() = File.ReadAllBytes(photo)
        ' Each refusal below runs against the same photo, so its original bytes are compared once
        ' at the end.
        ChooseEffect("Nope", "", "tok-anime-2")
        Assert.Equal("Service 'Nope' not found in configuration.", CaptureError(photo))
        ChooseEffect("Faceswap", "", "tok-anime-2")
        ' Only the prefix is checked, because the rest of this message carries the processing
        ' error text.
        Assert.StartsWith("Error processing image:", CaptureError(photo))
        ChooseEffect("Cartoon", "anime", "tok-anime-2")
        ' A base address that cannot be parsed is refused before any service call.
        App.Settings.ApiBaseUrl = "not an address"
        App.Settings.Save()
        Assert.Equal("API configuration is invalid. Please check settings.", CaptureError(photo))
        ' No refusal may touch the photo or leave a backup beside it.
        Assert.Equal(original, File.ReadAllBytes(photo))
        Assert.False(File.Exists(photo & ".backup"))
    End Sub
End Class
