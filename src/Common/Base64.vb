' Converts strings to and from Base64, using UTF-8 bytes both ways so encoding then decoding
' round-trips.
Imports System.Text

Namespace Common
Public Class Base64

    Public Shared Function Base64Decode(ByVal encodedString As String) As String

        ' Invalid Base64 input raises FormatException here.
        Dim decode As Byte() = Convert.FromBase64String(encodedString)
        Return System.Text.Encoding.UTF8.GetString(decode)

    End Function

    Public Shared Function Base64Encode(ByVal plainText As String) As String
        Dim plainTextBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(plainText)
        Return System.Convert.ToBase64String(plainTextBytes)
    End Function

End Class
End Namespace
