''' <summary>
''' Holds an assembly line record: the level fields inherited from scLevels, plus a data catalog
''' name, a server address and a port kept as plain text, and a 64-bit ConfigWord. No setter checks
''' or converts its value, so the port stays a string until a caller parses it.
''' </summary>
Public Class scAssemblyLine
    Inherits scLevels

    Private _AlDataCatalog
    Public Property DataCatalog() As String
        Get
            Return _AlDataCatalog
        End Get
        Set(ByVal value As String)
            _AlDataCatalog = value
        End Set
    End Property

    Private _ServerIPAddress As String
    Public Property ServerIPAddress() As String
        Get
            Return _ServerIPAddress
        End Get
        Set(ByVal value As String)
            _ServerIPAddress = value
        End Set
    End Property

    Private _ServerPort As String
    Public Property ServerPort() As String
        Get
            Return _ServerPort
        End Get
        Set(ByVal value As String)
            _ServerPort = value
        End Set
    End Property

    Private _ConfigWord As Int64
    Public Property ConfigWord() As Int64
        Get
            Return _ConfigWord
        End Get
        Set(ByVal value As Int64)
            _ConfigWord = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a fresh scLevels on each read and copies the inherited level fields into it, so edits
    ''' to the result never reach this assembly line; catalog, server and ConfigWord are not carried
    ''' over.
    ''' </summary>
    Public ReadOnly Property AssemLevel() As scLevels
        Get
            Dim lvls As New scLevels
            lvls.LevelId = Me.LevelId
            lvls.LevelAbbrv = Me.LevelAbbrv
            lvls.LevelActive = Me.LevelActive
            ' Runs after LevelActive, and its setter rewrites the byte as 1 or 0, so a source
            ' LevelActive of 5 ends as 1 in the copy; swapping these two lines would keep the 5.
            lvls.LevelActiveBool = Me.LevelActiveBool
            lvls.LevelName = Me.LevelName
            lvls.LevelParentId = Me.LevelParentId
            lvls.LevelValue = Me.LevelValue
            Return lvls
        End Get
    End Property

End Class
