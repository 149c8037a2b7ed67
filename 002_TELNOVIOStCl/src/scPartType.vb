''' <summary>
''' Models two part lookup records, a part type and an attribute that carries a part-type id, each
''' with an active flag kept as a Byte plus a Boolean view of that same byte. The Boolean property
''' reads any nonzero byte as True and writes only 1 or 0, so the two properties never hold separate
''' state. Both classes override ToString so that text formatting yields a description: the type
''' returns its description whole, the attribute only the text after the first colon.
''' </summary>
Public Class scPartType
    Private _PKPartTypeID As Integer = 0
    Private _PartTypeDesc As String = ""
    Private _PartTypeCode As Long = 0
    ''' <summary>
    ''' Starts at 0, so a new part type reads as inactive until one of the two active properties is
    ''' set.
    ''' </summary>
    Private _PartTypeActive As Byte = 0

    Public Property PKPartTypeID() As Integer
        Get
            Return _PKPartTypeID
        End Get
        Set(ByVal value As Integer)
            _PKPartTypeID = value
        End Set
    End Property

    Public Property PartTypeDesc() As String
        Get
            Return _PartTypeDesc
        End Get
        Set(ByVal value As String)
            _PartTypeDesc = value
        End Set
    End Property

    Public Property PartTypeCode() As Long
        Get
            Return _PartTypeCode
        End Get
        Set(ByVal value As Long)
            _PartTypeCode = value
        End Set
    End Property

    Public Property PartTypeActive() As Byte
        Get
            Return _PartTypeActive
        End Get
        Set(ByVal value As Byte)
            _PartTypeActive = value
        End Set
    End Property

    ''' <summary>
    ''' Any nonzero byte reads as True, for example 2 or 255; setting True stores 1 and False stores
    ''' 0, so a stored 5 becomes 1 after a round trip through this property.
    ''' </summary>
    Public Property PartTypeActiveBool() As Boolean
        Get
            If _PartTypeActive = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PartTypeActive = 1
            Else
                _PartTypeActive = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the description unchanged, so any code that turns a part type into text shows
    ''' PartTypeDesc, which is empty by default.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _PartTypeDesc
    End Function

End Class

''' <summary>
''' The active flag here uses the same Byte and Boolean pair as scPartType, under the same field
''' name _PartTypeActive, and also starts inactive.
''' </summary>
Public Class scPartAttr1
    Private _PKPartAttr1ID As Integer = 0
    Private _FKPartTypeID As Integer = 0
    Private _PartAttrDesc As String = ""
    Private _PartAttrCode As Long = 0
    Private _PartTypeActive As Byte = 0

    Public Property PKPartAttr1ID() As Integer
        Get
            Return _PKPartAttr1ID
        End Get
        Set(ByVal value As Integer)
            _PKPartAttr1ID = value
        End Set
    End Property

    Public Property FKPartTypeID() As Integer
        Get
            Return _FKPartTypeID
        End Get
        Set(ByVal value As Integer)
            _FKPartTypeID = value
        End Set
    End Property

    Public Property PartAttrDesc() As String
        Get
            Return _PartAttrDesc
        End Get
        Set(ByVal value As String)
            _PartAttrDesc = value
        End Set
    End Property

    Public Property PartAttrCode() As Long
        Get
            Return _PartAttrCode
        End Get
        Set(ByVal value As Long)
            _PartAttrCode = value
        End Set
    End Property

    Public Property PartTypeActive() As Byte
        Get
            Return _PartTypeActive
        End Get
        Set(ByVal value As Byte)
            _PartTypeActive = value
        End Set
    End Property

    Public Property PartTypeActiveBool() As Boolean
        Get
            If _PartTypeActive = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PartTypeActive = 1
            Else
                _PartTypeActive = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the description with its leading part, up to and including the first colon, removed.
    ''' A description set to Nothing makes the IndexOf call throw.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim strCatCodeDesc As String
        Dim intIdx As Integer
        strCatCodeDesc = _PartAttrDesc
        ' For "AB: Steel " IndexOf gives 2, so the cut starts at 3 and Trim leaves "Steel".
        ' Without a colon IndexOf gives -1, the start becomes 0 and the whole description is
        ' trimmed; any later colons stay in the result.
        intIdx = strCatCodeDesc.IndexOf(":") + 1
        Return strCatCodeDesc.Substring(intIdx).Trim
    End Function

End Class
