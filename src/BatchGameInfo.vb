Namespace OPL_Manager
''' <summary>
''' Details of one game. Every field is a String, including Size, so parse it before doing
''' arithmetic.
''' </summary>
Public Class BatchGameInfo

    ''' <summary>
    ''' Game name.
    ''' </summary>
    Public Property Title As String


    ''' <summary>
    ''' GameID
    ''' </summary>
    Public Property GameID As String


    ''' <summary>
    ''' Disc type.
    ''' </summary>
    Public Property DiscType As String

    ''' <summary>
    ''' Disc size in MB
    ''' </summary>
    Public Property Size As String

End Class
End Namespace
