' Maps a file extension to a MIME type string using a small fixed table that is built lazily on
' the first call, and falls back to a generic binary type.
Imports System
Imports System.Collections.Generic

Namespace OPL_Manager
Public Class MimeType
    Private mimeTypes As Dictionary(Of String, String)

    ' return a dictionary of known mime types
    Private Function GetMimeTypes() As Dictionary(Of String, String)
        Return New Dictionary(Of String, String)() From { _
                                                        {".jpeg", "image/jpeg"}, _
                                                        {".jpg", "image/jpeg"}, _
                                                        {".png", "image/png"}, _
                                                        {".gif", "image/gif"}, _
                                                        {".txt", "text/plain"}, _
                                                        {".htm", "text/html"}, _
                                                        {".html", "text/html"}, _
                                                        {".xml", "text/xml"} _
        }
    End Function

    Public Function GetMimeType(ByVal extension As String) As String
        ' The table is built on first use and kept for later calls on this instance.
        If Me.mimeTypes Is Nothing Then
            Me.mimeTypes = GetMimeTypes()
        End If

        Dim mime As String

        ' Keys include the leading dot and the default comparer is case-sensitive, so ".png" gives
        ' "image/png" while "png" or ".PNG" give "application/octet-stream".
        If mimeTypes.TryGetValue(extension, mime) Then
            Return mime
        End If

        Return "application/octet-stream"
    End Function
End Class
End Namespace
