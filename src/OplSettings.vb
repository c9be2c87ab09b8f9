Namespace OPL_Manager
Module OplSettings
    Private filename As String = My.Application.Info.DirectoryPath + "\OPLManager.ini"      'Set the file name for the settings file
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public Sub writeIni(ByVal ParamName As String, ByVal ParamVal As String)            'This is a function used to write the settings ini file.
        Dim retVal As Integer
        Dim sSect As String = "SETTINGS"
        ' Every setting goes into the one SETTINGS section of the file beside the program.
        retVal = WritePrivateProfileString(sSect, ParamName, ParamVal, filename)                  'Write the settings.
    End Sub
    Public Function ReadIni(ByVal ParamName As String, ByVal ParamDefault As String) As String    'This is used to read the app config file
        Dim retSizeString As Long
        ' A 1024-character buffer holds at most 1023 characters plus the terminating null, so
        ' longer values come back cut short.
        Dim tmpStr As String = Space$(1024)
        Dim readVal As String
        Dim sSect As String = "SETTINGS"
        retSizeString = GetPrivateProfileString(sSect, ParamName, ParamDefault, tmpStr, Len(tmpStr), filename)    'Read the settings.
        ' The API returns the count of characters copied, so this drops the space padding.
        readVal = Left$(tmpStr, CInt(retSizeString))
        ReadIni = readVal                               'This returns the value of readVal
    End Function
End Module
End Namespace
