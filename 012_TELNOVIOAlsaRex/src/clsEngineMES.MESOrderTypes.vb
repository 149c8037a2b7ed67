' Defines data carriers for MES orders and related records: one flat order record spanning order,
' line, section and routing values; routing and section snapshots with a processed flag; table
' counts; holidays; date ranges; part rows; assembly complexity; and due-date counts. Each class
' keeps its data in private fields behind get/set properties. Where a constructor exists it seeds
' every field, so strings start as text rather than Nothing and dates start at fixed literals.
' scMESOrderInfo keeps every level side by side and rebuilds trimmed per-level objects on demand.
' scSectionsInfoProcess stacks section fields on top of the routing fields it inherits through
' scRoutingInfoProcess.
Imports System.Data.Entity
Imports TELNOVIO.AlsaRex.CheckList
Imports TELNOVIO.AlsaRex.clsEngine
Imports TELNOVIO.AlsaRex.Constants
Imports TELNOVIO.StCl
Imports TELNOVIO.StCl.clsEngine

Partial Public Class clsEngineMES

    ''' <summary>
    ''' Value type with Friend fields, so only code in this assembly can reach them, and assigning
    ''' an instance copies every field; with no constructor its strings start as Nothing and its
    ''' dates as Date.MinValue until filled.
    ''' </summary>
    Public Structure scMESOrder
        Friend FactoryOrder As String       ' From SE.order.ord_fctry_ord_... to SE_MESOrder.SE_ProdOrder
        Friend LineItem As String           ' From SE.order.ord_line_item_... to SE_MESOrder.SE_LineItem
        Friend SLNumber As String           ' From SE.order.ord_flr_... to SE_MESOrder.SE_SLNumber
        Friend SSNumber As String           ' From SE.order.ord_s_s_... to SE_MESOrder.SE_SSNumber
        Friend Section As Integer           ' From SE.order_Sections.SectionId_...  to SE_MESOrder.SE_ClextorID
        Friend ProductionOrder As String    ' From SE.order_Sections.FullOrderNum_... to SE_MESOrder.SE_ProdOrder
        Friend WorkCenter As String         ' From SE.order_Sections_Routing.WorkCenter_... to SE_MESOrder.SE_RtngCWkCtr
        Friend RunTimeMin As Integer
        Friend ScheduleStart As Date
        Friend ScheduleFinish As Date
        Friend ActualStart As Date
        Friend ActualFinish As Date
        Friend ShipDate As Date             ' From SE.order.ord_ship_dt_... to SE_MESOrder.SE_ShipDate
        Friend Target As Date               ' From SE.order.ord_tgt_dlvry_dt_... to SE_MESOrder.SE_TGTDT
        Friend NextWorkCenter As String     ' From SE.order_Sections_Routing.NextWorkCtr , SE_MESOrder.SE_PRRtngNxtWkCtr
        Friend Release2MFG As Date          ' From SE.order_sections.ordSect_RlsToMfg_Dt_... to SE_MESOrder.SE_DFIDT
        Friend CurrentWorkCenter As String  ' From SE.order_Sections.ordSect_CurrWorkCtr, SE_MESOrder.SE_PRRtngCurWkCtr
        Friend CrypticRouting As String     ' From SE.order_Sections.ordSect_CryptRt_... to SE_MESOrder.SE_RouteID

    End Structure

End Class

''' <summary>
''' Keeps order, order-line, section and routing values side by side in one object; callers fill
''' them through plain setters and read per-level objects back through Order, OrderLine, OrdSection
''' and OrdRouting.
''' </summary>
Public Class scMESOrderInfo

    Private _OrderId As Integer
    Private _SEPlantId As Integer
    ''' <summary>
    ''' Exposed as AssemblyLineId and copied into the order-line projection, not into the order one.
    ''' </summary>
    Private _AssemLineId As Integer

    Private _OrderFO As String
    Private _OrderJobName As String
    Private _OrderPurchaser As String

    Private _OrderLineId As Integer
    Private _OrderLineNum As String
    Private _OrderLineQty As Integer
    Private _OrderLineSS As String
    Private _OrderLineSL As String
    Private _OrderLineTargetDt As Date
    Private _OrderLineShipDt As Date
    Private _OrderLineShippedDt As Date
    ''' <summary>
    ''' Single backing field shared by the Byte property OrderLineShipped and the Boolean property
    ''' OrderLineShippedbln.
    ''' </summary>
    Private _OrderLineShipped As Boolean

    Private _OrdSectsId As Integer
    Private _OrdSectsNum As Integer
    ''' <summary>
    ''' Has its own property but is not copied into any of the four projections; the same holds for
    ''' _SEPlantId.
    ''' </summary>
    Private _OrdShipSplt As Integer
    Private _OrdSectsProdNum As String
    Private _OrdSectsCryptRt As String
    Private _OrdSectsCurrWorkCtr As String

    Private _RoutingId As Integer
    Private _RoutingWorkCenter As String
    Private _RoutingNextWorkCtr As String
    Private _RoutingRunTimeMin As Integer
    Private _RoutingSchStartDt As Date
    Private _RoutingSchFinishDt As Date
    Private _RoutingActStartDt As Date
    Private _RoutingActFinishDt As Date
    Private _RoutingQueuedDt As Date
    Private _RoutingStatusCD As String
    ''' <summary>
    ''' Only reachable through RoutingProcessed; OrdRouting does not carry it.
    ''' </summary>
    Private _RoutingProcessed As Boolean


    ''' <summary>
    ''' Gives every field a value, so strings start empty instead of Nothing and dates start at the
    ''' literals below instead of Date.MinValue; the date strings are turned into Date by Visual
    ''' Basic's culture-aware conversion, and 01/01/1901 reads the same whether month or day comes
    ''' first.
    ''' </summary>
    Public Sub New()
        _OrderId = 0
        _SEPlantId = 0
        _AssemLineId = 0

        _OrderFO = ""
        _OrderJobName = ""
        _OrderPurchaser = ""

        _OrderLineId = 0
        _OrderLineNum = ""
        ' Quantity starts at 1, unlike every other numeric field here, which starts at 0.
        _OrderLineQty = 1
        _OrderLineSS = ""
        _OrderLineSL = ""
        _OrderLineTargetDt = "01/01/1901"
        _OrderLineShipDt = "01/01/1901"
        _OrderLineShippedDt = "01/01/1901"
        _OrderLineShipped = False

        _OrdSectsId = 0
        _OrdShipSplt = 0
        _OrdSectsNum = 0
        _OrdSectsProdNum = ""
        _OrdSectsCryptRt = ""
        _OrdSectsCurrWorkCtr = ""

        _RoutingId = 0
        _RoutingWorkCenter = ""
        _RoutingNextWorkCtr = ""
        _RoutingRunTimeMin = 0
        ' Scheduled dates get a different default from the actual, queued and order-line dates, so
        ' code comparing a field against its default must use the matching literal.
        _RoutingSchStartDt = "12/31/2019"
        _RoutingSchFinishDt = "12/31/2019"
        _RoutingActStartDt = "01/01/1901"
        _RoutingActFinishDt = "01/01/1901"
        _RoutingQueuedDt = "01/01/1901"
        ' Status code starts as X, the same default scSectionsRoutingInfo uses.
        _RoutingStatusCD = "X"
        _RoutingProcessed = False
    End Sub

    ''' <summary>
    ''' Declared As Object, so callers need a cast to scOrdersInfo (or late binding) to reach its
    ''' members; like the other projections it builds a new instance on every read, so changes made
    ''' to the returned object do not flow back here.
    ''' </summary>
    Public ReadOnly Property Order As Object
        Get
            Dim wOrder As New scOrdersInfo
            wOrder.OrderId = _OrderId
            ' Trim strips leading and trailing spaces, so "  12345 " becomes "12345", and a
            ' Nothing stored through OrderFO comes out as an empty string.
            wOrder.OrderFO = Trim(_OrderFO)
            wOrder.OrderJobName = Trim(_OrderJobName)
            wOrder.OrderPurchaser = Trim(_OrderPurchaser)

            Return wOrder
        End Get

    End Property

    ''' <summary>
    ''' Copies the line fields plus AssemblyLineId; dates and the shipped flag pass through
    ''' untouched, and the Boolean goes to OrderLineShippedbln rather than to the Byte view.
    ''' </summary>
    Public ReadOnly Property OrderLine As scOrderLinesInfo
        Get
            Dim wOrdLine As New scOrderLinesInfo
            wOrdLine.OrderLineId = _OrderLineId
            wOrdLine.AssemblyLineId = _AssemLineId
            wOrdLine.OrderLineNum = Trim(_OrderLineNum)
            wOrdLine.OrderLineQty = _OrderLineQty
            wOrdLine.OrderLineSS = Trim(_OrderLineSS)
            wOrdLine.OrderLineSL = Trim(_OrderLineSL)
            wOrdLine.OrderLineTargetDt = _OrderLineTargetDt
            wOrdLine.OrderLineShipDt = _OrderLineShipDt
            wOrdLine.OrderLineShippedDt = _OrderLineShippedDt
            wOrdLine.OrderLineShippedbln = _OrderLineShipped

            Return wOrdLine
        End Get
    End Property

    ''' <summary>
    ''' Copies id, number and the three trimmed strings; OrdShipSplt is left out.
    ''' </summary>
    Public ReadOnly Property OrdSection As scOrdSectionsInfo
        Get
            Dim wOrdSect As New scOrdSectionsInfo
            wOrdSect.OrdSectsId = _OrdSectsId
            wOrdSect.OrdSectsNum = _OrdSectsNum
            wOrdSect.OrdSectsProdNum = Trim(_OrdSectsProdNum)
            wOrdSect.OrdSectsCurrWorkCtr = Trim(_OrdSectsCurrWorkCtr)
            wOrdSect.OrdSectsCryptRt = Trim(_OrdSectsCryptRt)

            Return wOrdSect
        End Get
    End Property

    ''' <summary>
    ''' Uses the TELNOVIO.StCl type by full name; only the id, both work centers, run time and the
    ''' four schedule and actual dates are copied, while RoutingQueuedDt, RoutingStatusCD and
    ''' RoutingProcessed are not.
    ''' </summary>
    Public ReadOnly Property OrdRouting As TELNOVIO.StCl.scSectionsRoutingInfo
        Get
            Dim wOrdRt As New TELNOVIO.StCl.scSectionsRoutingInfo
            wOrdRt.RoutingId = _RoutingId
            wOrdRt.RoutingWorkCenter = Trim(_RoutingWorkCenter)
            wOrdRt.RoutingNextWorkCtr = Trim(_RoutingNextWorkCtr)
            wOrdRt.RoutingRunTimeMin = _RoutingRunTimeMin

            wOrdRt.RoutingSchStartDt = _RoutingSchStartDt
            wOrdRt.RoutingSchFinishDt = _RoutingSchFinishDt
            wOrdRt.RoutingActStartDt = _RoutingActStartDt
            wOrdRt.RoutingActFinishDt = _RoutingActFinishDt

            Return wOrdRt

        End Get
    End Property

    ''' <summary>
    ''' From here on the properties are plain pass-throughs with no trimming or checks; trimming
    ''' happens only in the four projection properties above.
    ''' </summary>
    Public Property OrderId() As Integer
        Get
            Return _OrderId
        End Get
        Set(ByVal value As Integer)
            _OrderId = value
        End Set
    End Property

    Public Property SEPlantId() As Integer
        Get
            Return _SEPlantId
        End Get
        Set(ByVal value As Integer)
            _SEPlantId = value
        End Set
    End Property

    Public Property AssemblyLineId() As Integer
        Get
            Return _AssemLineId
        End Get
        Set(ByVal value As Integer)
            _AssemLineId = value
        End Set
    End Property

    Public Property OrderFO() As String
        Get
            Return _OrderFO
        End Get
        Set(ByVal value As String)
            _OrderFO = value
        End Set
    End Property

    Public Property OrderJobName() As String
        Get
            Return _OrderJobName
        End Get
        Set(ByVal value As String)
            _OrderJobName = value
        End Set
    End Property

    Public Property OrderPurchaser() As String
        Get
            Return _OrderPurchaser
        End Get
        Set(ByVal value As String)
            _OrderPurchaser = value
        End Set
    End Property

    Public Property OrderLineId() As Integer
        Get
            Return _OrderLineId
        End Get
        Set(ByVal value As Integer)
            _OrderLineId = value
        End Set
    End Property

    Public Property OrderLineNum() As String
        Get
            Return _OrderLineNum
        End Get
        Set(ByVal value As String)
            _OrderLineNum = value
        End Set
    End Property

    Public Property OrderLineQty() As Integer
        Get
            Return _OrderLineQty
        End Get
        Set(ByVal value As Integer)
            _OrderLineQty = value
        End Set
    End Property

    Public Property OrderLineSS() As String
        Get
            Return _OrderLineSS
        End Get
        Set(ByVal value As String)
            _OrderLineSS = value
        End Set
    End Property

    Public Property OrderLineSL() As String
        Get
            Return _OrderLineSL
        End Get
        Set(ByVal value As String)
            _OrderLineSL = value
        End Set
    End Property

    Public Property OrderLineTargetDt() As Date
        Get
            Return _OrderLineTargetDt
        End Get
        Set(ByVal value As Date)
            _OrderLineTargetDt = value
        End Set
    End Property

    Public Property OrderLineShipDt() As Date
        Get
            Return _OrderLineShipDt
        End Get
        Set(ByVal value As Date)
            _OrderLineShipDt = value
        End Set
    End Property


    Public Property OrderLineShippedDt() As Date
        Get
            Return _OrderLineShippedDt
        End Get
        Set(ByVal value As Date)
            _OrderLineShippedDt = value
        End Set
    End Property

    ''' <summary>
    ''' Byte view of the flag also exposed by OrderLineShippedbln; the getter yields 1 or 0, so
    ''' setting 5 and reading back returns 1.
    ''' </summary>
    Public Property OrderLineShipped() As Byte
        Get
            If _OrderLineShipped = True Then
                Return 1
            Else
                Return 0
            End If

        End Get
        Set(ByVal value As Byte)
            ' Byte is unsigned, so value > 0 means non-zero: 0 gives False and 1 to 255 give True.
            If value > 0 Then
                _OrderLineShipped = True
            Else
                _OrderLineShipped = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean view of the same field; setting either property changes what the other returns.
    ''' </summary>
    Public Property OrderLineShippedbln() As Boolean
        Get
            Return _OrderLineShipped
        End Get
        Set(ByVal value As Boolean)
            _OrderLineShipped = value
        End Set
    End Property

    Public Property OrdShipSplt() As Integer
        Get
            Return _OrdShipSplt
        End Get
        Set(ByVal value As Integer)
            _OrdShipSplt = value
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

    Public Property OrdSectsProdNum() As String
        Get
            Return _OrdSectsProdNum
        End Get
        Set(ByVal value As String)
            _OrdSectsProdNum = value
        End Set
    End Property

    Public Property OrdSectsCryptRt() As String
        Get
            Return _OrdSectsCryptRt
        End Get
        Set(ByVal value As String)
            _OrdSectsCryptRt = value
        End Set
    End Property

    Public Property OrdSectsCurrWorkCtr() As String
        Get
            Return _OrdSectsCurrWorkCtr
        End Get
        Set(ByVal value As String)
            _OrdSectsCurrWorkCtr = value
        End Set
    End Property

    Public Property RoutingId() As Integer
        Get
            Return _RoutingId
        End Get
        Set(ByVal value As Integer)
            _RoutingId = value
        End Set
    End Property

    Public Property RoutingWorkCenter() As String
        Get
            Return _RoutingWorkCenter
        End Get
        Set(ByVal value As String)
            _RoutingWorkCenter = value
        End Set
    End Property

    Public Property RoutingNextWorkCtr() As String
        Get
            Return _RoutingNextWorkCtr
        End Get
        Set(ByVal value As String)
            _RoutingNextWorkCtr = value
        End Set
    End Property

    Public Property RoutingRunTimeMin() As Integer
        Get
            Return _RoutingRunTimeMin
        End Get
        Set(ByVal value As Integer)
            _RoutingRunTimeMin = value
        End Set
    End Property

    Public Property RoutingSchStartDt() As Date
        Get
            Return _RoutingSchStartDt
        End Get
        Set(ByVal value As Date)
            _RoutingSchStartDt = value
        End Set
    End Property

    Public Property RoutingSchFinishDt() As Date
        Get
            Return _RoutingSchFinishDt
        End Get
        Set(ByVal value As Date)
            _RoutingSchFinishDt = value
        End Set
    End Property

    Public Property RoutingActStartDt() As Date
        Get
            Return _RoutingActStartDt
        End Get
        Set(ByVal value As Date)
            _RoutingActStartDt = value
        End Set
    End Property

    Public Property RoutingActFinishDt() As Date
        Get
            Return _RoutingActFinishDt
        End Get
        Set(ByVal value As Date)
            _RoutingActFinishDt = value
        End Set
    End Property

    Public Property RoutingQueuedDt() As Date
        Get
            Return _RoutingQueuedDt
        End Get
        Set(ByVal value As Date)
            _RoutingQueuedDt = value
        End Set
    End Property

    Public Property RoutingStatusCD() As String
        Get
            Return _RoutingStatusCD
        End Get
        Set(ByVal value As String)
            _RoutingStatusCD = value
        End Set
    End Property

    Public Property RoutingProcessed() As Boolean
        Get
            Return _RoutingProcessed
        End Get
        Set(ByVal value As Boolean)
            _RoutingProcessed = value
        End Set
    End Property

End Class

''' <summary>
''' Carries three record ids and a routing count; with no constructor, every value starts at 0 until
''' set.
''' </summary>
Public Class scMESTableStatus
    Private _OrderId As Integer
    Private _OrderlineId As Integer
    Private _OrdSectsId As Integer
    Private _OrdSecRoutingCount As Integer

    Public Property OrderId() As Integer
        Get
            Return _OrderId
        End Get
        Set(ByVal value As Integer)
            _OrderId = value
        End Set
    End Property

    Public Property OrderLineId() As Integer
        Get
            Return _OrderlineId
        End Get
        Set(ByVal value As Integer)
            _OrderlineId = value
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

    Public Property OrdSecRoutingCount() As Integer
        Get
            Return _OrdSecRoutingCount
        End Get
        Set(ByVal value As Integer)
            _OrdSecRoutingCount = value
        End Set
    End Property

End Class

''' <summary>
''' Section values stacked on the routing fields and processed flag inherited through
''' scRoutingInfoProcess, so one instance holds a section together with one set of routing values.
''' </summary>
Public Class scSectionsInfoProcess
    Inherits scRoutingInfoProcess

    Private _OrdSectsId As Integer
    Private _OrdShipSplt As Integer
    Private _OrdSectsNum As Integer
    Private _OrdSectsProdNum As String
    Private _OrdSectsCryptRt As String
    Private _OrdSectsRelMfg As Date
    Private _OrdSectsCurrWorkCtr As String

    ''' <summary>
    ''' The scSectionsRoutingInfo constructor runs first through the implicit scRoutingInfoProcess
    ''' constructor, so the routing defaults (status X and the date literals) are already in place
    ''' when these section defaults are set.
    ''' </summary>
    Public Sub New()
        _OrdSectsId = 0
        _OrdShipSplt = 0
        _OrdSectsNum = 0
        _OrdSectsProdNum = ""
        _OrdSectsCryptRt = ""
        ' This release date starts at 01/01/1900, a year before the 01/01/1901 literal used for
        ' the other default dates in this file, so comparisons against the default need this exact
        ' value.
        _OrdSectsRelMfg = "01/01/1900"
        _OrdSectsCurrWorkCtr = ""
    End Sub

    ''' <summary>
    ''' Same names as the section properties of scMESOrderInfo, but the two classes share no base,
    ''' so values must be copied property by property.
    ''' </summary>
    Public Property OrdSectsId() As Integer
        Get
            Return _OrdSectsId
        End Get
        Set(ByVal value As Integer)
            _OrdSectsId = value
        End Set
    End Property

    Public Property OrdShipSplt() As Integer
        Get
            Return _OrdShipSplt
        End Get
        Set(ByVal value As Integer)
            _OrdShipSplt = value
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

    Public Property OrdSectsProdNum() As String
        Get
            Return _OrdSectsProdNum
        End Get
        Set(ByVal value As String)
            _OrdSectsProdNum = value
        End Set
    End Property

    Public Property OrdSectsCryptRt() As String
        Get
            Return _OrdSectsCryptRt
        End Get
        Set(ByVal value As String)
            _OrdSectsCryptRt = value
        End Set
    End Property

    Public Property OrdSectsRelMfg() As Date
        Get
            Return _OrdSectsRelMfg
        End Get
        Set(ByVal value As Date)
            _OrdSectsRelMfg = value
        End Set
    End Property

    Public Property OrdSectsCurrWorkCtr() As String
        Get
            Return _OrdSectsCurrWorkCtr
        End Get
        Set(ByVal value As String)
            _OrdSectsCurrWorkCtr = value
        End Set
    End Property

End Class

''' <summary>
''' Adds only a processed flag to scSectionsRoutingInfo; it declares no constructor, so the implicit
''' one runs the base constructor and the flag starts False.
''' </summary>
Public Class scRoutingInfoProcess
    Inherits scSectionsRoutingInfo

    Private _RoutingProcessed As Boolean

    Public Property RoutingProcessed() As Boolean
        Get
            Return _RoutingProcessed
        End Get
        Set(ByVal value As Boolean)
            _RoutingProcessed = value
        End Set
    End Property

End Class

''' <summary>
''' Routing values with the same defaults as the routing part of scMESOrderInfo; it is the base of
''' both process classes above, so changing a default here changes theirs too.
''' </summary>
Public Class scSectionsRoutingInfo

    Private _RoutingId As Integer
    Private _RoutingWorkCenter As String
    Private _RoutingNextWorkCtr As String
    Private _RoutingRunTimeMin As Integer
    Private _RoutingSchStartDt As Date
    Private _RoutingSchFinishDt As Date
    Private _RoutingActStartDt As Date
    Private _RoutingActFinishDt As Date
    Private _RoutingQueuedDt As Date
    Private _RoutingStatusCD As String

    ''' <summary>
    ''' Status X and the 12/31/2019 scheduled dates match the scMESOrderInfo constructor, so
    ''' instances built either way start with the same routing values.
    ''' </summary>
    Public Sub New()
        _RoutingId = 0
        _RoutingWorkCenter = ""
        _RoutingNextWorkCtr = ""
        _RoutingRunTimeMin = 0
        _RoutingSchStartDt = "12/31/2019"
        _RoutingSchFinishDt = "12/31/2019"
        _RoutingActStartDt = "01/01/1901"
        _RoutingActFinishDt = "01/01/1901"
        _RoutingQueuedDt = "01/01/1901"
        _RoutingStatusCD = "X"
    End Sub

    Public Property RoutingId() As Integer
        Get
            Return _RoutingId
        End Get
        Set(ByVal value As Integer)
            _RoutingId = value
        End Set
    End Property

    Public Property RoutingWorkCenter() As String
        Get
            Return _RoutingWorkCenter
        End Get
        Set(ByVal value As String)
            _RoutingWorkCenter = value
        End Set
    End Property

    Public Property RoutingNextWorkCtr() As String
        Get
            Return _RoutingNextWorkCtr
        End Get
        Set(ByVal value As String)
            _RoutingNextWorkCtr = value
        End Set
    End Property

    Public Property RoutingRunTimeMin() As Integer
        Get
            Return _RoutingRunTimeMin
        End Get
        Set(ByVal value As Integer)
            _RoutingRunTimeMin = value
        End Set
    End Property

    Public Property RoutingSchStartDt() As Date
        Get
            Return _RoutingSchStartDt
        End Get
        Set(ByVal value As Date)
            _RoutingSchStartDt = value
        End Set
    End Property

    Public Property RoutingSchFinishDt() As Date
        Get
            Return _RoutingSchFinishDt
        End Get
        Set(ByVal value As Date)
            _RoutingSchFinishDt = value
        End Set
    End Property

    Public Property RoutingActStartDt() As Date
        Get
            Return _RoutingActStartDt
        End Get
        Set(ByVal value As Date)
            _RoutingActStartDt = value
        End Set
    End Property

    Public Property RoutingActFinishDt() As Date
        Get
            Return _RoutingActFinishDt
        End Get
        Set(ByVal value As Date)
            _RoutingActFinishDt = value
        End Set
    End Property

    Public Property RoutingQueuedDt() As Date
        Get
            Return _RoutingQueuedDt
        End Get
        Set(ByVal value As Date)
            _RoutingQueuedDt = value
        End Set
    End Property

    Public Property RoutingStatusCD() As String
        Get
            Return _RoutingStatusCD
        End Get
        Set(ByVal value As String)
            _RoutingStatusCD = value
        End Set
    End Property

End Class

''' <summary>
''' Plain holiday record; no property checks or derives anything, so HolidayGroup and HolidayAdjDays
''' keep whatever the caller stores, negatives included.
''' </summary>
Public Class scHolidays

    Private _HolidayId As Integer
    Private _HolidayDesc As String
    Private _HolidayDate As Date
    Private _HolidayGroup As Integer
    Private _HolidayAdjDays As Integer

    Public Sub New()
        _HolidayId = 0
        _HolidayDesc = ""
        _HolidayDate = "01/01/1901"
        _HolidayGroup = 0
        _HolidayAdjDays = 0
    End Sub

    Public Property HolidayId() As Integer
        Get
            Return _HolidayId
        End Get
        Set(ByVal value As Integer)
            _HolidayId = value
        End Set
    End Property
    Public Property HolidayDesc() As String
        Get
            Return _HolidayDesc
        End Get
        Set(ByVal value As String)
            _HolidayDesc = value
        End Set
    End Property
    Public Property HolidayDate() As Date
        Get
            Return _HolidayDate
        End Get
        Set(ByVal value As Date)
            _HolidayDate = value
        End Set
    End Property
    Public Property HolidayGroup() As Integer
        Get
            Return _HolidayGroup
        End Get
        Set(ByVal value As Integer)
            _HolidayGroup = value
        End Set
    End Property
    Public Property HolidayAdjDays() As Integer
        Get
            Return _HolidayAdjDays
        End Get
        Set(ByVal value As Integer)
            _HolidayAdjDays = value
        End Set
    End Property

End Class

''' <summary>
''' Holds a start and end date, both starting at 01/01/1901; neither setter checks that StartDate
''' comes before EndDate, so ordering is left to the caller.
''' </summary>
Public Class scDateValidate
    Private _EndDate As Date
    Private _StartDate As Date

    Public Sub New()
        _EndDate = "01/01/1901"
        _StartDate = "01/01/1901"
    End Sub
    Public Property EndDate() As Date
        Get
            Return _EndDate
        End Get
        Set(ByVal value As Date)
            _EndDate = value
        End Set
    End Property
    Public Property StartDate() As Date
        Get
            Return _StartDate
        End Get
        Set(ByVal value As Date)
            _StartDate = value
        End Set
    End Property
End Class
''' <summary>
''' One row linking a parent part number to a component part number, with every key kept as a
''' string, numeric-looking ones such as sect_id included, and qty_per and ext_qty_per as Decimal;
''' CIntsect_id gives the integer form of sect_id.
''' </summary>
Public Class scMESBOM
    Private _plnt As String
    Private _q2c_nbr As String
    Private _ln_dsply_seq_nbr As String
    Private _sub_ln_itm_id As String
    Private _orig_shpschd_id As String
    Private _prdn_ord_nbr As String
    Private _shp_splt As String
    Private _sect_id As String
    Private _parent_part_nbr As String
    Private _comp_part_nbr As String
    Private _qty_per As Decimal
    Private _ext_qty_per As Decimal

    Public Sub New()
        _plnt = ""
        _q2c_nbr = ""
        _ln_dsply_seq_nbr = ""
        ' Assigning Integer 0 to this String field is an implicit conversion that compiles only
        ' with Option Strict Off, so sub_ln_itm_id starts as the text "0" while the other strings
        ' here start empty.
        _sub_ln_itm_id = 0
        _orig_shpschd_id = ""
        _prdn_ord_nbr = ""
        _shp_splt = ""
        _sect_id = ""
        _parent_part_nbr = ""
        _comp_part_nbr = ""
        _qty_per = 0.0
        _ext_qty_per = 0.0
    End Sub

    Public Property plnt() As String
        Get
            Return _plnt
        End Get
        Set(ByVal value As String)
            _plnt = value
        End Set
    End Property

    Public Property q2c_nbr() As String
        Get
            Return _q2c_nbr
        End Get
        Set(ByVal value As String)
            _q2c_nbr = value
        End Set
    End Property

    Public Property ln_dsply_seq_nbr() As String
        Get
            Return _ln_dsply_seq_nbr
        End Get
        Set(ByVal value As String)
            _ln_dsply_seq_nbr = value
        End Set
    End Property

    Public Property sub_ln_itm_id() As String
        Get
            Return _sub_ln_itm_id
        End Get
        Set(ByVal value As String)
            _sub_ln_itm_id = value
        End Set
    End Property


    Public Property orig_shpschd_id() As String
        Get
            Return _orig_shpschd_id
        End Get
        Set(ByVal value As String)
            _orig_shpschd_id = value
        End Set
    End Property


    Public Property prdn_ord_nbr() As String
        Get
            Return _prdn_ord_nbr
        End Get
        Set(ByVal value As String)
            _prdn_ord_nbr = value
        End Set
    End Property


    Public Property shp_splt() As String
        Get
            Return _shp_splt
        End Get
        Set(ByVal value As String)
            _shp_splt = value
        End Set
    End Property


    Public Property sect_id() As String
        Get
            Return _sect_id
        End Get
        Set(ByVal value As String)
            _sect_id = value
        End Set
    End Property

    ''' <summary>
    ''' Converted on every read by CInt, which parses the text and rounds halves to even: "12" gives
    ''' 12 and "2.5" gives 2; the default empty string or any non-numeric text raises
    ''' InvalidCastException, so sect_id must hold a number before this is read.
    ''' </summary>
    Public ReadOnly Property CIntsect_id() As Integer
        Get
            Return CInt(_sect_id)
        End Get
    End Property

    Public Property parent_part_nbr() As String
        Get
            Return _parent_part_nbr
        End Get
        Set(ByVal value As String)
            _parent_part_nbr = value
        End Set
    End Property


    Public Property comp_part_nbr() As String
        Get
            Return _comp_part_nbr
        End Get
        Set(ByVal value As String)
            _comp_part_nbr = value
        End Set
    End Property

    Public Property qty_per() As Decimal
        Get
            Return _qty_per
        End Get
        Set(ByVal value As Decimal)
            _qty_per = value
        End Set
    End Property

    Public Property ext_qty_per() As Decimal
        Get
            Return _ext_qty_per
        End Get
        Set(ByVal value As Decimal)
            _ext_qty_per = value
        End Set
    End Property

End Class

''' <summary>
''' Assembly part number with an Int16 complexity, limited to -32768 through 32767, and an active
''' flag; they start as an empty string, 0 and False.
''' </summary>
Public Class scAssyCPLX
    'System.String
    'System.Int16
    'System.Boolean

    Private _AssyPartNum As String
    Private _Complexity As Int16
    Private _Active As Boolean

    Public Sub New()
        _AssyPartNum = ""
        _Complexity = 0
        _Active = False
    End Sub

    Public Property AssyPartNum() As String
        Get
            Return _AssyPartNum
        End Get
        Set(ByVal value As String)
            _AssyPartNum = value
        End Set
    End Property

    Public Property Complexity() As Int16
        Get
            Return _Complexity
        End Get
        Set(ByVal value As Int16)
            _Complexity = value
        End Set
    End Property

    Public Property Active() As Boolean
        Get
            Return _Active
        End Get
        Set(ByVal value As Boolean)
            _Active = value
        End Set
    End Property

End Class

''' <summary>
''' Counts for one due date in three buckets, with a formatted date and a total that is computed on
''' each read rather than stored.
''' </summary>
Public Class scFASCnts

    Private _DueDate As Date
    Private _OEMCnt As Integer
    Private _I258Cnt As Integer
    Private _I279Cnt As Integer

    Public Sub New()
        _DueDate = "01/01/1901"
        _OEMCnt = 0
        _I258Cnt = 0
        _I279Cnt = 0
    End Sub

    Public Property DueDate() As Date
        Get
            Return _DueDate
        End Get
        Set(ByVal value As Date)
            _DueDate = value
        End Set
    End Property

    Public ReadOnly Property DueDateShort() As String
        Get
            ' In .NET format strings the slash is the current culture's date separator, so the
            ' default date renders as 01/01/1901 under en-US but with dots or dashes in cultures
            ' that use them; MM and dd keep leading zeros.
            Return Format(_DueDate, "MM/dd/yyyy")
        End Get
    End Property
    Public Property OEMCnt() As Integer
        Get
            Return _OEMCnt
        End Get
        Set(ByVal value As Integer)
            _OEMCnt = value
        End Set
    End Property

    Public Property I258Cnt() As Integer
        Get
            Return _I258Cnt
        End Get
        Set(ByVal value As Integer)
            _I258Cnt = value
        End Set
    End Property

    Public Property I279Cnt() As Integer
        Get
            Return _I279Cnt
        End Get
        Set(ByVal value As Integer)
            _I279Cnt = value
        End Set
    End Property

    ''' <summary>
    ''' Summed through the properties on every read, e.g. 4 + 2 + 1 = 7; with Visual Basic's default
    ''' integer overflow checks, a total above Integer.MaxValue raises OverflowException.
    ''' </summary>
    Public ReadOnly Property TotalCnt() As Integer
        Get
            Return OEMCnt + I258Cnt + I279Cnt
        End Get
    End Property
End Class
