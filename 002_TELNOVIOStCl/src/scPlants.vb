''' <summary>
''' Holds a plant's id, designation, name, city, state, a byte value and a byte active flag, with
''' strings starting empty and numbers at zero. PlantLevel converts to and from the generic scLevels
''' shape, and PlantActiveBool gives a Boolean view of PlantActive.
''' </summary>
Public Class scPlants
    Private _PlantId As Integer = 0
    Public Property PlantId() As Integer
        Get
            Return _PlantId
        End Get
        Set(ByVal value As Integer)
            _PlantId = value
        End Set
    End Property

    Private _PlantDesin As String = ""
    Public Property PlantDesin() As String
        Get
            Return _PlantDesin
        End Get
        Set(ByVal value As String)
            _PlantDesin = value
        End Set
    End Property

    Private _PlantName As String = ""
    Public Property PlantName() As String
        Get
            Return _PlantName
        End Get
        Set(ByVal value As String)
            _PlantName = value
        End Set
    End Property

    Private _PlantCity As String = ""
    Public Property PlantCity() As String
        Get
            Return _PlantCity
        End Get
        Set(ByVal value As String)
            _PlantCity = value
        End Set
    End Property

    Private _PlantState As String = ""
    Public Property PlantState() As String
        Get
            Return _PlantState
        End Get
        Set(ByVal value As String)
            _PlantState = value
        End Set
    End Property

    Private _PlantValue As Byte = 0
    Public Property PlantValue() As Byte
        Get
            Return _PlantValue
        End Get
        Set(ByVal value As Byte)
            _PlantValue = value
        End Set
    End Property

    Private _PlantActive As Byte = 0
    Public Property PlantActive() As Byte
        Get
            Return _PlantActive
        End Get
        Set(ByVal value As Byte)
            _PlantActive = value
        End Set
    End Property

    ''' <summary>
    ''' Any nonzero byte reads True, and the setter writes only 0 or 1, so a stored 2 becomes 1
    ''' after True is set.
    ''' </summary>
    Public Property PlantActiveBool() As Boolean
        Get
            If _PlantActive = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = False Then
                _PlantActive = 0
            Else
                _PlantActive = 1
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns a new scLevels on each read; city and state have no slot in it and are dropped, and
    ''' LevelParentId stays 0 from the scLevels constructor.
    ''' </summary>
    Public Property PlantLevel() As scLevels
        Get
            Dim lvls As New scLevels
            lvls.LevelId = _PlantId
            lvls.LevelAbbrv = _PlantDesin
            lvls.LevelName = _PlantName
            lvls.LevelActive = _PlantActive
            lvls.LevelValue = _PlantValue
            ' Assigning to the property name sets the getter's return value.
            PlantLevel = lvls
        End Get
        Set(ByVal lvls As scLevels)
            ' Writing back replaces five fields and leaves city and state as they were, so they
            ' survive a round trip through PlantLevel.
            _PlantId = lvls.LevelId
            _PlantDesin = lvls.LevelAbbrv
            _PlantName = lvls.LevelName
            _PlantActive = lvls.LevelActive
            _PlantValue = lvls.LevelValue
        End Set
    End Property

    ''' <summary>
    ''' Designation "P1", name "Main", city "X" and state "Y" print "P1 Main - X, Y"; a new plant
    ''' prints "  - , ".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _PlantDesin _
            & " " _
            & _PlantName _
            & " - " _
            & _PlantCity _
            & ", " _
            & _PlantState
    End Function

End Class
