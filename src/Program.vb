Imports System.IO
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Net

Module Program
    <STAThread>
    Sub Main()
        ' Initialize Windows Forms application
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        
        ' Enable modern TLS versions
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12 Or SecurityProtocolType.Tls13
        
        ' Check for command line arguments (image path)
        Dim imagePath As String = Nothing
        ' GetCommandLineArgs puts the executable path at index 0, so an image path passed by the
        ' caller is at index 1.
        Dim args As String() = Environment.GetCommandLineArgs()
        
        ' Arguments after the first are ignored, and the path is handed to Form4 unchecked.
        If args.Length > 1 Then
            imagePath = args(1)
            ' If an image path is provided, show Form4 directly
            Dim form4 As New Form4 With {.imagePath = imagePath}
            Application.Run(form4)
        Else
            ' If no args, show the main form
            Application.Run(New Form1())
        End If
    End Sub
End Module
