Namespace OPL_Manager
''' <summary>
''' Per-batch counters. All start at zero and are changed only by callers.
''' </summary>
Public Class StatusInfo

    ''' <summary>
    ''' Number of already existing files 
    ''' </summary>
    Public Property Exists As Integer = 0

    ''' <summary>
    ''' Number of files that are not found on the server
    ''' </summary>
    Public Property NotFound As Integer = 0

    ''' <summary>
    ''' Number of downloaded files
    ''' </summary>
    Public Property Downloaded As Integer = 0

End Class
End Namespace
