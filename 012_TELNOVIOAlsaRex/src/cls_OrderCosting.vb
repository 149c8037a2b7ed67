' Estimates how much of an order line's value has been earned as work in progress at a cutoff
' date. The loading constructor of clsOrderCosting fetches the order, its extended line data and
' its sections, then asks the routing data for each section's standard and completed minutes. It
' then splits the line's net and book amounts across the sections in proportion to their standard
' minutes. scOrdSectionData holds one section's figures and derives its completed share of cost
' from them, and the progress properties on clsOrderCosting sum those shares across sections.
Option Explicit On

Imports TELNOVIO.StCl

''' <summary>
''' Per-section figures. The minute and cost fields are filled by clsOrderCosting, and the
''' completed-value properties compute from them on every read.
''' </summary>
Public Class scOrdSectionData

    Private _OrdSectsId As Integer
    Private _OrdSectsNum As Integer
    Private _OrdSectsProdNum As String
    Private _OrdSectsCryptRt As String
    Private _OrdSectsRelMfg As Date
    Private _OrdSectsCurrWorkCtr As String

    Private _OrdSectTotalSTDMin As Integer
    Private _OrdSectPercent As Double
    Private _OrdSectWIPCostNet As Double
    Private _OrdSectWIPCostBook As Double

    Private _OrdSectCompleteMin As Integer
    Private _OrdSectWIPCompNet As Double
    Private _OrdSectWIPCompBook As Double

    Public Sub New()
        _OrdSectsId = 0
        _OrdSectsNum = 0
        _OrdSectsProdNum = ""
        _OrdSectsCryptRt = ""
        _OrdSectsRelMfg = "01/01/1901"
        _OrdSectsCurrWorkCtr = ""

        _OrdSectTotalSTDMin = 0
        _OrdSectPercent = 0.0
        _OrdSectWIPCostNet = 0.0
        _OrdSectWIPCostBook = 0.0

        _OrdSectCompleteMin = 0
        _OrdSectWIPCompNet = 0.0
        _OrdSectWIPCompBook = 0.0
    End Sub

    Public Property OrdSectsId As Integer
        Get
            Return _OrdSectsId
        End Get
        Set(ByVal value As Integer)
            _OrdSectsId = value
        End Set
    End Property

    Public Property OrdSectsNum As Integer
        Get
            Return _OrdSectsNum
        End Get
        Set(ByVal value As Integer)
            _OrdSectsNum = value
        End Set
    End Property

    Public Property OrdSectsProdNum As String
        Get
            Return _OrdSectsProdNum
        End Get
        Set(ByVal value As String)
            _OrdSectsProdNum = value
        End Set
    End Property

    Public Property OrdSectsCryptRt As String
        Get
            Return _OrdSectsCryptRt
        End Get
        Set(ByVal value As String)
            _OrdSectsCryptRt = value
        End Set
    End Property

    Public Property OrdSectsRelMfg As Date
        Get
            Return _OrdSectsRelMfg
        End Get
        Set(ByVal value As Date)
            _OrdSectsRelMfg = value
        End Set
    End Property

    Public Property OrdSectsCurrWorkCtr As String
        Get
            Return _OrdSectsCurrWorkCtr
        End Get
        Set(ByVal value As String)
            _OrdSectsCurrWorkCtr = value
        End Set
    End Property

    Public Property OrdSectTotalSTDMin As Integer
        Get
            Return _OrdSectTotalSTDMin
        End Get
        Set(ByVal value As Integer)
            _OrdSectTotalSTDMin = value
        End Set
    End Property

    Public Property OrdSectPercent As Double
        Get
            Return _OrdSectPercent
        End Get
        Set(ByVal value As Double)
            _OrdSectPercent = value
        End Set
    End Property

    Public Property OrdSectWIPCostNet As Double
        Get
            Return _OrdSectWIPCostNet
        End Get
        Set(ByVal value As Double)
            _OrdSectWIPCostNet = value
        End Set
    End Property

    Public Property OrdSectWIPCostBook As Double
        Get
            Return _OrdSectWIPCostBook
        End Get
        Set(ByVal value As Double)
            _OrdSectWIPCostBook = value
        End Set
    End Property

    Public Property OrdSectCompleteMin As Integer
        Get
            Return _OrdSectCompleteMin
        End Get
        Set(ByVal value As Integer)
            _OrdSectCompleteMin = value
        End Set
    End Property

    ''' <summary>
    ''' Completed minutes over total standard minutes, times the section's net cost: 300 of 1200
    ''' minutes with a net cost of 4000 gives 1000. The / operator yields a Double, so a section
    ''' with 0 standard minutes gives NaN or Infinity rather than an exception.
    ''' </summary>
    Public ReadOnly Property OrdSectWIPCompNet As Double
        Get
            Return (_OrdSectCompleteMin / _OrdSectTotalSTDMin) * _OrdSectWIPCostNet
        End Get
    End Property

    Public ReadOnly Property OrdSectWIPCompBook As Double
        Get
            Return (_OrdSectCompleteMin / _OrdSectTotalSTDMin) * _OrdSectWIPCostBook
        End Get
    End Property

    ''' <summary>
    ''' Completed fraction of the section, 0.25 in the example above, not multiplied by 100.
    ''' </summary>
    Public ReadOnly Property OrdSectCompletePct As Double
        Get
            Return _OrdSectCompleteMin / _OrdSectTotalSTDMin
        End Get
    End Property


End Class

''' <summary>
''' Builds the costing view of one order line. After the loading constructor, the section list, the
''' line's standard-minute total and the per-section cost shares agree with each other. Replacing
''' any of them through the setters recomputes nothing.
''' </summary>
Public Class clsOrderCosting

    Private _OrderData As scOrderData
    Private _OrderLineExt As scOrderLinesExt
    Private _OrdSectsData As List(Of scOrdSectionData)

    ''' <summary>
    ''' Sum of all sections' standard minutes, set only by the loading constructor. It is the
    ''' divisor for each section's share and for OrderProgressPct.
    ''' </summary>
    Private _OrdLineSTDMin As Integer

    Public Sub New()
        _OrderData = New scOrderData
        _OrderLineExt = New scOrderLinesExt
        _OrdSectsData = New List(Of scOrdSectionData)
    End Sub

    ''' <summary>
    ''' The order of steps matters. The minutes loop must run before the total is summed, and the
    ''' total must exist before the shares are computed, since each step reads what the previous one
    ''' wrote.
    ''' </summary>
    Public Sub New(ByVal FOLineSLSS As String, ByVal CutoffDate As Date)

        Dim clsAlsaRex As New clsEngineAlsaRex
        Dim clsRouting As New clsRoutings

        _OrderData = clsAlsaRex.rtnOrderDataByFOLineSLSS(FOLineSLSS)
        _OrderLineExt = clsAlsaRex.rtnOrderLineExtById(_OrderData.OrderLineId)
        _OrdSectsData = clsAlsaRex.rtnOrderSectsDataByLineId(_OrderData.OrderLineId)

        'Update with the Current Work Center, STD Min and Completed Min
        For Each osd In _OrdSectsData
            osd.OrdSectsCurrWorkCtr = clsRouting.rtnWIPWC4Date(_OrderData.AssemLineAbbrv, osd.OrdSectsId, CutoffDate)
            osd.OrdSectTotalSTDMin = clsRouting.rtnRoutingTotalSTDMin(_OrderData.AssemLineAbbrv, osd.OrdSectsId)
            osd.OrdSectCompleteMin = clsRouting.rtnRoutingCompletedMin(_OrderData.AssemLineAbbrv, osd.OrdSectsId, CutoffDate)
            ' In-process minutes count as half done. The sum is a Double converted back to
            ' Integer, so 100 completed plus 45 in process gives 122.5, stored as 122 under VB's
            ' round-half-to-even conversion.
            osd.OrdSectCompleteMin += clsRouting.rtnRoutingInProcessMin(_OrderData.AssemLineAbbrv, osd.OrdSectsId, CutoffDate) / 2

        Next

        'Estimate the Percent of total line STD Minutes for each Section.
        Dim iOrdLineSTDMin As Integer
        For Each osd In _OrdSectsData
            iOrdLineSTDMin += osd.OrdSectTotalSTDMin
        Next
        _OrdLineSTDMin = iOrdLineSTDMin

        For Each osd In _OrdSectsData
            ' Share of the line's standard minutes. Sections of 600 and 1400 minutes give 0.3 and
            ' 0.7, so with a line net of 10000 the section net costs are 3000 and 7000, and the
            ' shares add back to the full line amount. If the total is 0, every share is NaN.
            osd.OrdSectPercent = osd.OrdSectTotalSTDMin / _OrdLineSTDMin
            osd.OrdSectWIPCostNet = osd.OrdSectPercent * _OrderLineExt.OrderLineNet
            osd.OrdSectWIPCostBook = osd.OrdSectPercent * _OrderLineExt.OrderLineBook
        Next


    End Sub

    Public ReadOnly Property OrderLineSTDMin As Integer
        Get
            Return _OrdLineSTDMin
        End Get
    End Property

    Public ReadOnly Property SectionCount As Integer
        Get
            Return _OrdSectsData.Count
        End Get
    End Property

    Public Property OrderData As scOrderData
        Get
            Return _OrderData
        End Get
        Set(ByVal value As scOrderData)
            _OrderData = value
        End Set
    End Property

    Public Property OrderLineExt As scOrderLinesExt
        Get
            Return _OrderLineExt
        End Get
        Set(ByVal value As scOrderLinesExt)
            _OrderLineExt = value
        End Set
    End Property

    Public Property OrderSections As List(Of scOrdSectionData)
        Get
            Return _OrdSectsData
        End Get
        Set(ByVal value As List(Of scOrdSectionData))
            _OrdSectsData = value
        End Set
    End Property

    ''' <summary>
    ''' Default indexer over the section list. An index outside 0 to Count - 1 throws
    ''' ArgumentOutOfRangeException from List.
    ''' </summary>
    Default Public Property OrderSect(ByVal Index As Integer) As scOrdSectionData
        Get
            Return _OrdSectsData(Index)
        End Get
        Set(ByVal value As scOrdSectionData)
            _OrdSectsData(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' Net value earned so far: the sum of each section's completed share of its net cost.
    ''' OrderProgressBook does the same with book cost.
    ''' </summary>
    Public ReadOnly Property OrderProgressNet As Double
        Get
            Dim iOrderProgress As Double

            For Each osd In _OrdSectsData
                iOrderProgress += osd.OrdSectWIPCompNet
            Next

            Return iOrderProgress
        End Get
    End Property

    Public ReadOnly Property OrderProgressBook As Double
        Get
            Dim iOrderProgress As Double

            For Each osd In _OrdSectsData
                iOrderProgress += osd.OrdSectWIPCompBook
            Next

            Return iOrderProgress
        End Get
    End Property

    ''' <summary>
    ''' Completed minutes over the line's standard total, as a fraction (500 of 2000 gives 0.25)
    ''' rather than a percent. After the parameterless constructor the total is 0 and the list is
    ''' empty, so this returns NaN.
    ''' </summary>
    Public ReadOnly Property OrderProgressPct As Double
        Get
            Dim iOrderPct As Double
            Dim iOrdProgressMin As Double

            For Each osd In _OrdSectsData
                iOrdProgressMin += osd.OrdSectCompleteMin
            Next

            iOrderPct = iOrdProgressMin / _OrdLineSTDMin


            Return iOrderPct
        End Get
    End Property


End Class
