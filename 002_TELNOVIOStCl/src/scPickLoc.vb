''' <summary>
''' Holds pick-location records: scPickLoc combines a part's location fields, prefixed pl, with five
''' pick-type fields, prefixed pt, that repeat scPickType's fields name for name. The two classes
''' share no reference; a scPickLoc stores its own pt values, so changing a scPickType changes no
''' scPickLoc and callers must keep them consistent. Both constructors start every string empty and
''' every number at zero, and neither class validates or derives any value. Only scPickType
''' overrides ToString, returning its description.
''' </summary>
Public Class scPickLoc
    Private _plLocId As Integer
    Private _plAssyPartId As Integer
    Private _plPartNumber As String
    ''' <summary>
    ''' The group is a Short, unlike the Integer ids around it, so it can hold only -32768 to 32767.
    ''' </summary>
    Private _plGroup As Short
    Private _plLocation As String
    Private _plPartTypeId As Integer
    Private _plSpecialNotes As String
    ''' <summary>
    ''' From here on the fields repeat scPickType as plain values, not as a scPickType reference, so
    ''' they can differ from a scPickType with the same ptPickTypeId.
    ''' </summary>
    Private _ptPickTypeId As Integer
    Private _ptPTypeAbbr As String
    Private _ptPTypeDesc As String
    Private _ptPOrder As Integer
    Private _ptPControl As Integer

    ''' <summary>
    ''' Every id, order and control value starts at 0 and every text field empty, so a new record
    ''' reads as blank, with no Nothing strings, until its setters run.
    ''' </summary>
    Sub New()
        _plLocId = 0
        _plAssyPartId = 0
        _plPartNumber = ""
        _plGroup = 0
        _plLocation = ""
        _plPartTypeId = 0
        _plSpecialNotes = ""
        _ptPickTypeId = 0
        _ptPTypeAbbr = ""
        _ptPTypeDesc = ""
        _ptPOrder = 0
        _ptPControl = 0
    End Sub

    Public Property plLocId() As Integer
        Get
            Return _plLocId
        End Get
        Set(ByVal value As Integer)
            _plLocId = value
        End Set
    End Property

    Public Property plAssyPartId() As Integer
        Get
            Return _plAssyPartId
        End Get
        Set(ByVal value As Integer)
            _plAssyPartId = value
        End Set
    End Property

    Public Property plPartNumber() As String
        Get
            Return _plPartNumber
        End Get
        Set(ByVal value As String)
            _plPartNumber = value
        End Set
    End Property

    Public Property plGroup() As Short
        Get
            Return _plGroup
        End Get
        Set(ByVal value As Short)
            _plGroup = value
        End Set
    End Property

    Public Property plLocation() As String
        Get
            Return _plLocation
        End Get
        Set(ByVal value As String)
            _plLocation = value
        End Set
    End Property

    Public Property plPartTypeId() As Integer
        Get
            Return _plPartTypeId
        End Get
        Set(ByVal value As Integer)
            _plPartTypeId = value
        End Set
    End Property

    Public Property plSpecialNotes() As String
        Get
            Return _plSpecialNotes
        End Get
        Set(ByVal value As String)
            _plSpecialNotes = value
        End Set
    End Property

    Public Property ptPickTypeId() As Integer
        Get
            Return _ptPickTypeId
        End Get
        Set(ByVal value As Integer)
            _ptPickTypeId = value
        End Set
    End Property

    Public Property ptPTypeAbbr() As String
        Get
            Return _ptPTypeAbbr
        End Get
        Set(ByVal value As String)
            _ptPTypeAbbr = value
        End Set
    End Property

    Public Property ptPTypeDesc() As String
        Get
            Return _ptPTypeDesc
        End Get
        Set(ByVal value As String)
            _ptPTypeDesc = value
        End Set
    End Property

    Public Property ptPOrder() As Integer
        Get
            Return _ptPOrder
        End Get
        Set(ByVal value As Integer)
            _ptPOrder = value
        End Set
    End Property

    Public Property ptPControl() As Integer
        Get
            Return _ptPControl
        End Get
        Set(ByVal value As Integer)
            _ptPControl = value
        End Set
    End Property

End Class

''' <summary>
''' Standalone pick type with the same five fields as the pt part of scPickLoc; no conversion
''' between the two classes exists here, so values move across only by copying each property.
''' </summary>
Public Class scPickType
    Private _ptPickTypeId As Integer
    Private _ptPTypeAbbr As String
    Private _ptPTypeDesc As String
    Private _ptPOrder As Integer
    Private _ptPControl As Integer
    ''' <summary>
    ''' Same defaults as the pt fields of scPickLoc: zeros for the id, order and control, empty
    ''' strings for the abbreviation and description.
    ''' </summary>
    Sub New()
        _ptPickTypeId = 0
        _ptPTypeAbbr = ""
        _ptPTypeDesc = ""
        _ptPOrder = 0
        _ptPControl = 0
    End Sub
    Public Property ptPickTypeId() As Integer
        Get
            Return _ptPickTypeId
        End Get
        Set(ByVal value As Integer)
            _ptPickTypeId = value
        End Set
    End Property
    Public Property ptPTypeAbbr() As String
        Get
            Return _ptPTypeAbbr
        End Get
        Set(ByVal value As String)
            _ptPTypeAbbr = value
        End Set
    End Property
    Public Property ptPTypeDesc() As String
        Get
            Return _ptPTypeDesc
        End Get
        Set(ByVal value As String)
            _ptPTypeDesc = value
        End Set
    End Property
    Public Property ptPOrder() As Integer
        Get
            Return _ptPOrder
        End Get
        Set(ByVal value As Integer)
            _ptPOrder = value
        End Set
    End Property
    Public Property ptPControl() As Integer
        Get
            Return _ptPControl
        End Get
        Set(ByVal value As Integer)
            _ptPControl = value
        End Set
    End Property
    ''' <summary>
    ''' Returns only the description, so a pick type turned into text shows _ptPTypeDesc, and a new
    ''' one shows an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _ptPTypeDesc
    End Function
End Class
