' Turns a string into a 32-character lowercase hexadecimal MD5 digest of its UTF-8 bytes.
Imports System.IO
Imports System.Net.Http
Imports System.Text
Imports System.Security.Cryptography
Imports System.Windows.Forms

Public Class Utilities
    Public Shared Function Hash(input As String) As String
        Using hasher As MD5 = MD5.Create()
            Dim bytes As Byte() = hasher.ComputeHash(Encoding.UTF8.GetBytes(input))
            Dim sb As New StringBuilder()
            For Each b As Byte In bytes
                ' "x2" pads each byte to two digits, so byte 10 becomes "0a" and the string's
                ' length stays fixed.
                sb.Append(b.ToString("x2"))
            Next
            Return sb.ToString()
        End Using
    End Function
End Class
