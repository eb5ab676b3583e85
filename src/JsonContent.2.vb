' Sends a JToken as an indented JSON request body, writing it synchronously into the transport
' stream.
Imports System.Net
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.IO
Imports System.Net.Http.Headers
Imports System.Web
Imports CsvHelper

Public Class JsonContent
    Inherits System.Net.Http.HttpContent

    Private ReadOnly jTokenValue As JToken

    Public Sub New(ByVal value As JToken)
        Me.jTokenValue = value
        Me.Headers.ContentType = New System.Net.Http.Headers.MediaTypeHeaderValue("application/json")
    End Sub

    Protected Overrides Function SerializeToStreamAsync(ByVal stream As Stream, ByVal context As System.Net.TransportContext) As System.Threading.Tasks.Task
        Dim jsonWriter As New JsonTextWriter(New StreamWriter(stream)) With {.Formatting = Formatting.Indented}
        jTokenValue.WriteTo(jsonWriter)
        ' Flushing pushes the buffered StreamWriter text into the stream; neither writer is
        ' disposed, so the stream stays open for HttpClient.
        jsonWriter.Flush()
        Return Threading.Tasks.Task.FromResult(Of Object)(Nothing)
    End Function

    Protected Overrides Function TryComputeLength(ByRef length As Long) As Boolean
        ' Returning False reports the length as unknown, so no Content-Length is computed up
        ' front.
        length = -1
        Return False
    End Function

End Class
