' Reads a whole file as text and returns the first case-insensitive match of four letters, an
' underscore, three digits, a dot and two digits, such as "SLUS_123.45", or an empty string when
' none occurs.
Imports System.Text.RegularExpressions

Namespace OPL_Manager
''' <summary>
''' Detect PS2 Code 
''' </summary>
Public Class PS2_Code

    ''' <summary>
    ''' Detect PS2 Code 
    ''' </summary>
    Public Shared Function GetPS2Code(ByVal exeFile As String) As String



        Dim objReader As New System.IO.StreamReader(exeFile)
        Dim regex_fileContent As String = objReader.ReadToEnd()
        objReader.Close()

        Dim regex_exp = New Regex("[A-Z][A-Z][A-Z][A-Z]_[0-9][0-9][0-9]\.[0-9][0-9]", RegexOptions.IgnoreCase)
        Dim match As Match = regex_exp.Match(regex_fileContent)
        If (match.Success) Then
            Return match.Value
        Else
            Return ""
        End If

    End Function

End Class
End Namespace
