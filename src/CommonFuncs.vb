Imports System.IO
Imports System.Security.Cryptography

Namespace OPL_Manager
''' <summary>
''' Helpers shared by the dialogs and the meta readers.
''' </summary>
Public Class CommonFuncs

    ''' <summary>
    ''' MD5 of the file's bytes as lowercase hex.
    ''' </summary>
    Public Shared Function GetMD5(ByVal filename As String) As String
        Using md5 As MD5 = MD5.Create(), stream As FileStream = File.OpenRead(filename)
            Return BitConverter.ToString(md5.ComputeHash(stream)).Replace("-", "").ToLowerInvariant()
        End Using
    End Function

    ''' <summary>
    ''' Downloads a picture; Nothing when the download did not return 200.
    ''' </summary>
    Public Function GetImageFromUrl(ByVal url As String) As Image
        Dim downloaded As DownloadedImage = downloadImage(url)
        If downloaded.returnCode <> 200 Then
            Return Nothing
        End If
        Return Image.FromStream(downloaded.Data)
    End Function

End Class
End Namespace
