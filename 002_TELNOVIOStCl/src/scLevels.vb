''' <summary>
''' Holds one level record: an id, a parent id, an abbreviation, a name, a byte value and a byte
''' active flag, with a Boolean view of that flag. The constructor zeroes the numbers and empties
''' the strings, so a new object's ToString gives " - ".
''' </summary>
Public Class scLevels
    Private _LevelId As Integer
    Public Property LevelId() As Integer
        Get
            Return _LevelId
        End Get
        Set(ByVal value As Integer)
            _LevelId = value
        End Set
    End Property

    Private _LevelParentId As Integer
    Public Property LevelParentId() As Integer
        Get
            Return _LevelParentId
        End Get
        Set(ByVal value As Integer)
            _LevelParentId = value
        End Set
    End Property

    Private _LevelAbbrv As String
    Public Property LevelAbbrv() As String
        Get
            Return _LevelAbbrv
        End Get
        Set(ByVal value As String)
            _LevelAbbrv = value
        End Set
    End Property

    Private _LevelName As String
    Public Property LevelName() As String
        Get
            Return _LevelName
        End Get
        Set(ByVal value As String)
            _LevelName = value
        End Set
    End Property

    Private _LevelValue As Byte
    Public Property LevelValue() As Byte
        Get
            Return _LevelValue
        End Get
        Set(ByVal value As Byte)
            _LevelValue = value
        End Set
    End Property

    Private _LevelActive As Byte
    Public Property LevelActive() As Byte
        Get
            Return _LevelActive
        End Get
        Set(ByVal value As Byte)
            _LevelActive = value
        End Set
    End Property

    ''' <summary>
    ''' Reads any nonzero byte as True but writes only 1 or 0, so a stored 5 reads True and becomes
    ''' 1 once this setter is given True.
    ''' </summary>
    Public Property LevelActiveBool() As Boolean
        Get
            If _LevelActive = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _LevelActive = 1
            Else
                _LevelActive = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets every field explicitly, so the strings are empty rather than Nothing for callers that
    ''' call string methods on them.
    ''' </summary>
    Public Sub New()
        _LevelId = 0
        _LevelParentId = 0
        _LevelAbbrv = ""
        _LevelName = ""
        _LevelValue = 0
        _LevelActive = 0
    End Sub

    ''' <summary>
    ''' Returns "abbreviation - name" with no trimming; a Nothing abbreviation or name joins as
    ''' empty text instead of throwing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _LevelAbbrv _
            & " - " _
            & _LevelName
    End Function

End Class
