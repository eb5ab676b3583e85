' Wraps a JToken as an HTTP body, setting the JSON content type up front and writing the token as
' indented JSON into the transport stream when the content is sent.
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class JsonContent : Inherits HttpContent

    ReadOnly jTokenValue As JToken
    Public Sub New(ByVal value As JToken)
        jTokenValue = value
        Headers.ContentType = New MediaTypeHeaderValue("application/json")
    End Sub

    Protected Overrides Function SerializeToStreamAsync(ByVal stream As Stream, ByVal context As TransportContext) As Threading.Tasks.Task
        Dim jsonWriter As JsonTextWriter = New JsonTextWriter(New StreamWriter(stream)) With {.Formatting = Formatting.Indented}

        Me.jTokenValue.WriteTo(jsonWriter)
        ' Flushing pushes the buffered text into the stream before returning, since the writers
        ' are never closed here.
        jsonWriter.Flush()

        ' All writing above is synchronous, so an already completed task is returned.
        Return Threading.Tasks.Task.FromResult(Of Object)(Nothing)
    End Function

    Protected Overrides Function TryComputeLength(ByRef length As Long) As Boolean
        ' Reporting an unknown length leaves the content length undetermined until the body is
        ' serialized.
        length = -1
        Return False
    End Function

End Class
