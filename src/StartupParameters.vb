' Holds startup options as plain auto-implemented properties with no logic of their own; each
' Boolean starts as False and each String as Nothing until a caller sets it.
Namespace OPL_Manager
Public Class StartupParameters

    Public Property Disabled As Boolean
    Public Property PS2EXEPath As String
    Public Property SelectThemeControls As String
    Public Property SelectThemeForm As String
    ''' <summary>
    ''' Unlike the other Batch options, BatchScreenShare and BatchCoverType are strings rather than
    ''' flags.
    ''' </summary>
    Public Property BatchScreenShare As String
    Public Property BatchCreateUlCfg As Boolean
    Public Property BatchProcessCover As Boolean
    Public Property BatchCoverType As String
    Public Property BatchDownloadRenameCover3D As Boolean
    Public Property BatchDeleteNoniso As Boolean
    Public Property BatchDeleteCoverJpgExceptCD_DVD As Boolean
    Public Property BatchDeleteNcd As Boolean
    Public Property SaveStatus As Boolean
    Public Property CopyNewGamesFolder As String
    Public Property CheckForUpdate As String
    Public Property BackupsFolder As String
    Public Property GetMetaData As Boolean
    Public Property EnglishGameNames As Boolean
    Public Property KeepNonNumericExtension As Boolean

End Class
End Namespace
