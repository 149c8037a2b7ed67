' Holds one part line of a work order. It carries its own key, a header id, part type id and
' description, an attribute code and description, part number, quantity, work cell, order section
' id and number, several milestone dates, a tracking string and a deliver-to associate id. All
' fields have inline defaults, and ToString returns the part number, so lists of parts display by
' that value.
Imports SE0085.SqlDBC.scGetSQLData

Public Class scWOParts
    Private _PKWOPartsId As Integer = 0
    ''' <summary>
    ''' Stored as given; the class neither fills it from a header nor checks it against one.
    ''' </summary>
    Private _FKWOHId As Integer = 0
    Private _FKPartTypeId As Integer = 0
    Private _PartTypeDesc As String = ""
    ''' <summary>
    ''' A Long, unlike the Integer ids around it.
    ''' </summary>
    Private _PartAttrComp As Long = 0
    Private _PartAttrDesc As String = ""
    Private _PartNumber As String = ""
    ''' <summary>
    ''' No range check, so zero or negative quantities are stored as given.
    ''' </summary>
    Private _Quantity As Integer = 0
    ''' <summary>
    ''' Unset dates default to 1 January 1901, converted from text whose day and month are both 01,
    ''' so the result does not depend on culture. Code testing whether a date was recorded has to
    ''' compare against this value, not Date.MinValue.
    ''' </summary>
    Private _PartCompDate As Date = "01/01/1901"
    Private _WorkCell As String = ""
    Private _OrdSectsId As Integer = 0
    Private _OrdSectsNum As Integer = 0
    Private _ECNDate As Date = "01/01/1901"
    ''' <summary>
    ''' Unlike the other dates, DueDate defaults to 1 January 2039, so an unset due date sorts after
    ''' every date left at the 1901 default.
    ''' </summary>
    Private _DueDate As Date = "01/01/2039"
    Private _PartNestDate As Date = "01/01/1901"
    Private _PartDelvFabDate As Date = "01/01/1901"
    Private _PartFinalDelvDate As Date = "01/01/1901"
    Private _PartOrderTrk As String = ""
    Private _PartDelv2AssocId As Integer = 0

    Public Property PKWOPartsId() As Integer
        Get
            Return _PKWOPartsId
        End Get
        Set(ByVal value As Integer)
            _PKWOPartsId = value
        End Set
    End Property

    Public Property FKWOHId() As Integer
        Get
            Return _FKWOHId
        End Get
        Set(ByVal value As Integer)
            _FKWOHId = value
        End Set
    End Property

    Public Property FKPartTypeId() As Integer
        Get
            Return _FKPartTypeId
        End Get
        Set(ByVal value As Integer)
            _FKPartTypeId = value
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

    Public Property PartAttrComp() As Long
        Get
            Return _PartAttrComp
        End Get
        Set(ByVal value As Long)
            _PartAttrComp = value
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

    Public Property PartNumber() As String
        Get
            Return _PartNumber
        End Get
        Set(ByVal value As String)
            _PartNumber = value
        End Set
    End Property

    Public Property Quantity() As Integer
        Get
            Return _Quantity
        End Get
        Set(ByVal value As Integer)
            _Quantity = value
        End Set
    End Property

    Public Property PartCompDate() As Date
        Get
            Return _PartCompDate
        End Get
        Set(ByVal value As Date)
            _PartCompDate = value
        End Set
    End Property

    Public Property WorkCell() As String
        Get
            Return _WorkCell
        End Get
        Set(ByVal value As String)
            _WorkCell = value
        End Set
    End Property

    Public Property OrdSectsId() As Integer
        Get
            Return _OrdSectsId
        End Get
        Set(ByVal value As Integer)
            _OrdSectsId = value
        End Set
    End Property

    Public Property OrdSectsNum() As Integer
        Get
            Return _OrdSectsNum
        End Get
        Set(ByVal value As Integer)
            _OrdSectsNum = value
        End Set
    End Property

    Public Property ECNDate() As Date
        Get
            Return _ECNDate
        End Get
        Set(ByVal value As Date)
            _ECNDate = value
        End Set
    End Property

    Public Property DueDate() As Date
        Get
            Return _DueDate
        End Get
        Set(ByVal value As Date)
            _DueDate = value
        End Set
    End Property

    Public Property PartNestDate() As Date
        Get
            Return _PartNestDate
        End Get
        Set(ByVal value As Date)
            _PartNestDate = value
        End Set
    End Property

    Public Property PartDelvFabDate() As Date
        Get
            Return _PartDelvFabDate
        End Get
        Set(ByVal value As Date)
            _PartDelvFabDate = value
        End Set
    End Property

    Public Property PartFinalDelvDate() As Date
        Get
            Return _PartFinalDelvDate
        End Get
        Set(ByVal value As Date)
            _PartFinalDelvDate = value
        End Set
    End Property

    Public Property PartOrderTrk() As String
        Get
            Return _PartOrderTrk
        End Get
        Set(ByVal value As String)
            _PartOrderTrk = value
        End Set
    End Property

    Public Property PartDelv2AssocId() As Integer
        Get
            Return _PartDelv2AssocId
        End Get
        Set(ByVal value As Integer)
            _PartDelv2AssocId = value
        End Set
    End Property

    ''' <summary>
    ''' Returns _PartNumber, which is an empty string until set, so an unfilled part shows as a
    ''' blank entry in a list control.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return (Me._PartNumber)
    End Function
End Class
