Imports System.Net
Imports System.IO

Namespace OPL_Manager
Module ImageDownloadFunctions
    Public Function downloadImage(ByVal url As String) As DownloadedImage
        Dim p As New DownloadedImage    'Create new object to return
        Dim image() As Byte             'For temporary storage of image pulled from the web
        ' Stays 404 unless the image is fully read, so every failure, including a caught
        ' exception, reports 404.
        p.returnCode = 404              'Initialize the file not found error
        Dim hwrq As HttpWebRequest = Nothing    'This is for our web request
        Dim hwrp As HttpWebResponse = Nothing   'This is our web response
        image = Nothing                 'Make 100% sure that it's nothing
        ' Created outside the Try, so a malformed address throws to the caller instead of
        ' returning 404.
        hwrq = WebRequest.Create(url)   'Download image from web
        Try
            ' Error statuses throw here and are swallowed by the Catch below.
            hwrp = hwrq.GetResponse
            If hwrq.HaveResponse AndAlso hwrp.StatusCode = HttpStatusCode.OK Then   'Basic web check
                Dim newStream As Stream = hwrp.GetResponseStream() 'Get the response stream
                Using myBr As New BinaryReader(newStream)               'Using our BinaryReader
                    ' At most 500000 bytes are read; a larger image is cut off at that length.
                    image = myBr.ReadBytes(500000)              'Read maximum 500000 byte stream
                    myBr.Close()
                End Using
                Dim newT As New MemoryStream(image)         'Write the bytes to a memory stream
                p.Data = newT                       'Write MemoryStream to output object
                p.returnCode = 200                          'Set the return code to O.K.
            End If
        Catch ex As Exception   'Do absolutely nothing if we catch an error
        End Try
        downloadImage = p                           'Return the object
    End Function
End Module
End Namespace
