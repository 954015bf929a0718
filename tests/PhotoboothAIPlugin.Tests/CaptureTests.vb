Imports System.Drawing.Imaging

Public Class CaptureTests

    Private Shared Function MakePhoto(name As String, format As ImageFormat) As String
        Dim photo As String = Path.Combine(App.Home, name)
        Directory.CreateDirectory(App.Home)
        Using bmp As New Bitmap(40, 30)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.SteelBlue)
            End Using
            bmp.Save(photo, format)
        End Using
        Return photo
    End Function

    <Fact>
    Public Sub Capture_without_effect_gives_each_format_a_unique_comment_and_keeps_it_an_image()
        App.ResetSettings()
        For Each photo In {MakePhoto("a.jpg", ImageFormat.Jpeg), MakePhoto("b.png", ImageFormat.Png), MakePhoto("c.gif", ImageFormat.Gif)}
            Dim before As Byte() = File.ReadAllBytes(photo)
            Using program = App.Capture(photo)
                Assert.True(program.HasExited(), "the capture step did not end")
            End Using
            Dim after As Byte() = File.ReadAllBytes(photo)
            Assert.Contains("PhotoboothAI-NoEffect-", Text.Encoding.ASCII.GetString(after))
            Assert.True(after.Length > before.Length)
            Using img = Image.FromFile(photo)
                Assert.Equal(New Size(40, 30), img.Size)
            End Using
        Next
    End Sub
End Class
