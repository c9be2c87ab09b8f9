' Two plain data holders for image content. ImageDataIDType ties a game ID, a type string and a
' file extension to an optional stream, and these values are fixed once constructed.
' DownloadedImage carries a stream, a file type and an integer return code, and all three can be
' reassigned at any time.
Namespace OPL_Manager
    ''' <summary>
    ''' Only the constructors assign these fields, and the properties have no setters, so an
    ''' instance cannot change after creation.
    ''' </summary>
    Friend Class ImageDataIDType
        Private _type As String
        Private _data As System.IO.Stream
        Private _GameID As String
        Private _extensao As String

        ReadOnly Property getTypeGame() As String
            Get
                Return _type
            End Get
        End Property

        ReadOnly Property getData() As System.IO.Stream
            Get
                Return _data
            End Get
        End Property

        ReadOnly Property getGameID() As String
            Get
                Return _GameID
            End Get
        End Property

        Public Sub New(ByVal ID As String, ByVal type As String, ByVal data As System.IO.Stream, ByVal extensao As String)
            _GameID = ID
            _type = type
            _data = data
            _extensao = extensao
        End Sub

        ''' <summary>
        ''' This overload never sets _data, so getData returns Nothing for such instances and
        ''' callers must check before reading.
        ''' </summary>
        Public Sub New(ByVal ID As String, ByVal type As String, ByVal extensao As String)
            _GameID = ID
            _type = type
            _extensao = extensao
        End Sub

        ReadOnly Property getExtensao() As String
            Get
                Return _extensao
            End Get
        End Property

    End Class

    Public Class DownloadedImage
        Private _returnCode As Integer
        Private _data As System.IO.Stream
        Private _FileType As String

        ''' <summary>
        ''' A new instance has returnCode 0, and Data and FileType are Nothing until assigned.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Property returnCode() As Integer
            Get
                Return _returnCode
            End Get
            Set(value As Integer)
                _returnCode = value
            End Set
        End Property

        Public Property Data() As System.IO.Stream
            Get
                Return _data
            End Get
            Set(value As System.IO.Stream)
                _data = value
            End Set
        End Property

        Public Property FileType() As String
            Get
                Return _FileType
            End Get
            Set(value As String)
                _FileType = value
            End Set
        End Property
    End Class

End Namespace
