''' <summary>
''' Adds a point's id, a 64-bit composite value, a name, a description and an active flag to the
''' document fields inherited from scDocumentControl. Its VPointActive flag is separate from the
''' inherited DocActive, and VPointActiveBit is a byte view of VPointActive.
''' </summary>
Public Class scVPoint
    Inherits scDocumentControl

    Private _VPointId As Integer = 0
    Private _VPointComposite As Int64 = 0
    Private _VPointName As String = ""
    Private _VPointDescription As String = ""
    Private _VPointActive As Boolean = False

    Public Property VPointId() As Integer
        Get
            Return _VPointId
        End Get
        Set(ByVal value As Integer)
            _VPointId = value
        End Set
    End Property
    Public Property VPointComposite() As Int64
        Get
            Return _VPointComposite
        End Get
        Set(ByVal value As Int64)
            _VPointComposite = value
        End Set
    End Property
    Public Property VPointName() As String
        Get
            Return _VPointName
        End Get
        Set(ByVal value As String)
            _VPointName = value
        End Set
    End Property
    Public Property VPointDescription() As String
        Get
            Return _VPointDescription
        End Get
        Set(ByVal value As String)
            _VPointDescription = value
        End Set
    End Property
    Public Property VPointActive() As Boolean
        Get
            Return _VPointActive
        End Get
        Set(ByVal value As Boolean)
            _VPointActive = value
        End Set
    End Property
    ''' <summary>
    ''' Reads give 1 or 0, but only a written 1 sets True, so writing 2 sets False, unlike scLevels,
    ''' where any nonzero byte counts as active.
    ''' </summary>
    Public Property VPointActiveBit() As Byte
        Get
            If _VPointActive Then Return 1 Else Return 0
        End Get
        Set(ByVal value As Byte)
            If value = 1 Then _VPointActive = True Else _VPointActive = False
        End Set
    End Property
End Class
