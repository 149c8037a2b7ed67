' Presents one work order and its part as a single flat object. It adds work-order fields to those
' inherited from scOrderData and owns an scWOParts instance whose members are exposed through
' pass-through properties, so reading or setting PartNumber, Quantity, the part dates and the
' other part members goes straight to _WOPart. The requester, priority, deliverer and deliver-to
' list start as empty objects at construction. The matching integer keys are kept separately and
' are never synchronised with those objects.
Option Explicit On
Public Class scWOFlat
    Inherits scOrderData

    Private _PKWOHId As Integer = 0
    ''' <summary>
    ''' Evaluated when each instance is constructed, so a new order carries the local creation time
    ''' until a caller overwrites it.
    ''' </summary>
    Private _WOSubmitDate As Date = DateTime.Now
    ''' <summary>
    ''' Stored apart from WORequestedBy; setting one does not change the other.
    ''' </summary>
    Private _FKReqById As Integer = 0
    ''' <summary>
    ''' Stored apart from the Priority object, and neither setter updates the other.
    ''' </summary>
    Private _FKPriorityId As Integer = 0
    Private _Comments As String = ""
    Private _CCL7DWOCode As Long = 0
    Private _CCL7DWOChain As String = ""
    Private _ASPNum As Integer = 0
    Private _ECNNum As Integer = 0
    ''' <summary>
    ''' The raw Byte behind WOSkipNestBool; the Byte setter accepts any value from 0 to 255.
    ''' </summary>
    Private _WOSkipNest As Byte = 0

    ''' <summary>
    ''' Created with the instance so that the part pass-through properties below work at once;
    ''' replacing it through WOPart changes what all of them read and write, and setting it to
    ''' Nothing makes each of them throw NullReferenceException.
    ''' </summary>
    Private _WOPart As scWOParts = New scWOParts
    Private _WORequestedBy As scAssociateData = New scAssociateData
    ''' <summary>
    ''' Starts as an empty list, not Nothing; the setter stores the list it is given, so later
    ''' changes the caller makes to that list are seen here.
    ''' </summary>
    Private _WODeliverTo As List(Of scAssociateData) = New List(Of scAssociateData)
    Private _Priority As scWOPriority = New scWOPriority
    Private _WODelivered2 As scAssociateData = New scAssociateData
    Private _CostData As Double = 0.0

    Public Property PKWOHId As Integer
        Get
            Return _PKWOHId
        End Get
        Set(value As Integer)
            _PKWOHId = value
        End Set
    End Property

    Public Property WOSubmitDate As Date
        Get
            Return _WOSubmitDate
        End Get
        Set(value As Date)
            _WOSubmitDate = value
        End Set
    End Property

    Public Property FKReqByID As Integer
        Get
            Return _FKReqById
        End Get
        Set(value As Integer)
            _FKReqById = value
        End Set
    End Property

    Public Property FKPriorityID As Integer
        Get
            Return _FKPriorityId
        End Get
        Set(value As Integer)
            _FKPriorityId = value
        End Set
    End Property

    Public Property Comments As String
        Get
            Return _Comments
        End Get
        Set(value As String)
            _Comments = value
        End Set
    End Property

    Public Property CCL7DWOCode As Long
        Get
            Return _CCL7DWOCode
        End Get
        Set(value As Long)
            _CCL7DWOCode = value
        End Set
    End Property

    Public Property CCL7DWOChain As String
        Get
            Return _CCL7DWOChain
        End Get
        Set(value As String)
            _CCL7DWOChain = value
        End Set
    End Property

    Public Property ASPNum As Integer
        Get
            Return _ASPNum
        End Get
        Set(value As Integer)
            _ASPNum = value
        End Set
    End Property

    Public Property ECNNum As Integer
        Get
            Return _ECNNum
        End Get
        Set(value As Integer)
            _ECNNum = value
        End Set
    End Property

    Public Property WOPart As scWOParts
        Get
            Return _WOPart
        End Get
        Set(value As scWOParts)
            _WOPart = value
        End Set
    End Property

    Public Property WORequestedBy As scAssociateData
        Get
            Return _WORequestedBy
        End Get
        Set(value As scAssociateData)
            _WORequestedBy = value
        End Set
    End Property

    Public Property WODeliverTo As List(Of scAssociateData)
        Get
            Return _WODeliverTo
        End Get
        Set(value As List(Of scAssociateData))
            _WODeliverTo = value
        End Set
    End Property

    Public Property WOSkipNest As Byte
        Get
            Return _WOSkipNest
        End Get
        Set(value As Byte)
            _WOSkipNest = value
        End Set
    End Property
    ''' <summary>
    ''' Any nonzero byte reads as True, and the setter writes only 1 or 0; for example a stored 2
    ''' reads as True, and writing that True back leaves 1, so a round trip through this property
    ''' can change the Byte.
    ''' </summary>
    Public Property WOSkipNestBool As Boolean
        Get
            If _WOSkipNest = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(value As Boolean)
            If value = True Then
                _WOSkipNest = 1
            Else
                _WOSkipNest = 0
            End If
        End Set
    End Property


    ''' <summary>
    ''' From here down to DueDate, and again for the part date, tracking and deliverer-key
    ''' properties further down, each property forwards to the same-named member of _WOPart and
    ''' holds no state of its own.
    ''' </summary>
    Public Property PKWOPartsId As Integer
        Get
            Return _WOPart.PKWOPartsId
        End Get
        Set(value As Integer)
            _WOPart.PKWOPartsId = value
        End Set
    End Property

    Public Property PartNumber As String
        Get
            Return _WOPart.PartNumber
        End Get
        Set(value As String)
            _WOPart.PartNumber = value
        End Set
    End Property

    Public Property FKPartTypeId As Integer
        Get
            Return _WOPart.FKPartTypeId
        End Get
        Set(value As Integer)
            _WOPart.FKPartTypeId = value
        End Set
    End Property

    Public Property PartTypeDesc As String
        Get
            Return _WOPart.PartTypeDesc
        End Get
        Set(value As String)
            _WOPart.PartTypeDesc = value
        End Set
    End Property

    Public Property PartAttrComp As Long
        Get
            Return _WOPart.PartAttrComp
        End Get
        Set(value As Long)
            _WOPart.PartAttrComp = value
        End Set
    End Property

    Public Property PartAttrDesc As String
        Get
            Return _WOPart.PartAttrDesc
        End Get
        Set(value As String)
            _WOPart.PartAttrDesc = value
        End Set
    End Property

    ''' <summary>
    ''' The quantity belongs to the part, not to the order header; two scWOFlat objects given one
    ''' scWOParts through the WOPart setter would see each other's changes.
    ''' </summary>
    Public Property Quantity As Integer
        Get
            Return _WOPart.Quantity
        End Get
        Set(value As Integer)
            _WOPart.Quantity = value
        End Set
    End Property

    Public Property PartCompDate As Date
        Get
            Return _WOPart.PartCompDate
        End Get
        Set(value As Date)
            _WOPart.PartCompDate = value
        End Set
    End Property

    Public Property WorkCell As String
        Get
            Return _WOPart.WorkCell
        End Get
        Set(value As String)
            _WOPart.WorkCell = value
        End Set
    End Property

    Public Property OrdSectsId As Integer
        Get
            Return _WOPart.OrdSectsId
        End Get
        Set(value As Integer)
            _WOPart.OrdSectsId = value
        End Set
    End Property
    Public Property OrdSectsNum As Integer
        Get
            Return _WOPart.OrdSectsNum
        End Get
        Set(value As Integer)
            _WOPart.OrdSectsNum = value
        End Set
    End Property

    Public Property ECNDate As Date
        Get
            Return _WOPart.ECNDate
        End Get
        Set(value As Date)
            _WOPart.ECNDate = value
        End Set
    End Property

    Public Property DueDate As Date
        Get
            Return _WOPart.DueDate
        End Get
        Set(value As Date)
            _WOPart.DueDate = value
        End Set
    End Property

    ''' <summary>
    ''' An object, unlike the Priority strings in the grid row classes, and independent of
    ''' FKPriorityID.
    ''' </summary>
    Public Property Priority As scWOPriority
        Get
            Return _Priority
        End Get
        Set(value As scWOPriority)
            _Priority = value
        End Set
    End Property

    Public Property PartNestDate As Date
        Get
            Return _WOPart.PartNestDate
        End Get
        Set(value As Date)
            _WOPart.PartNestDate = value
        End Set
    End Property

    Public Property PartDelvFabDate As Date
        Get
            Return _WOPart.PartDelvFabDate
        End Get
        Set(value As Date)
            _WOPart.PartDelvFabDate = value
        End Set
    End Property

    Public Property PartFinalDelvDate As Date
        Get
            Return _WOPart.PartFinalDelvDate
        End Get
        Set(value As Date)
            _WOPart.PartFinalDelvDate = value
        End Set
    End Property

    Public Property PartOrderTrk As String
        Get
            Return _WOPart.PartOrderTrk
        End Get
        Set(value As String)
            _WOPart.PartOrderTrk = value
        End Set
    End Property

    ''' <summary>
    ''' Forwards to the part, while WODelivered2 below is a separate object on this class; updating
    ''' one leaves the other as it was.
    ''' </summary>
    Public Property PartDelv2AssocId As Integer
        Get
            Return _WOPart.PartDelv2AssocId
        End Get
        Set(value As Integer)
            _WOPart.PartDelv2AssocId = value
        End Set
    End Property

    Public Property WODelivered2 As scAssociateData
        Get
            Return _WODelivered2
        End Get
        Set(value As scAssociateData)
            _WODelivered2 = value
        End Set
    End Property

    ''' <summary>
    ''' A plain stored figure; nothing here computes it from Quantity or from the part data.
    ''' </summary>
    Public Property CostData As Double
        Get
            Return _CostData
        End Get
        Set(value As Double)
            _CostData = value
        End Set
    End Property
End Class
