''' <summary>
''' Holds one closeup inspection record as plain fields behind read/write properties: integer codes
''' for the barriers and splice bars, yes/no checks for clearance, covers, sealing screws, hardware,
''' ground splice, rodent barrier, drip hood and connections, and the comment, QC associate codes,
''' production order, history text and timestamps. The constructor calls initCloseupInsp, so every
''' new instance starts with zero codes, False checks, single-space strings and 1 January 2000
''' dates. The same method can be called again to reset an instance before it is refilled. The
''' properties copy values in and out without validation, so callers own any range or consistency
''' rules.
''' </summary>
Public Class scCloseupInspData
    Private ldIDCloseup As Integer
    Private ldLTbarrierCode As Integer
    Private ldLBbarrierCode As Integer
    Private ldRTbarrierCode As Integer
    Private ldRBbarrierCode As Integer
    Private ldLSspliceBarCode As Integer
    Private ldRSspliceBarCode As Integer
    ''' <summary>
    ''' These Boolean fields are exposed through properties declared without a type, so callers see
    ''' them as Object rather than Boolean.
    ''' </summary>
    Private ldLSnoClearance As Boolean
    Private ldRSnoClearance As Boolean
    Private ldLScoversInstalled As Boolean
    Private ldRScoversInstalled As Boolean
    Private ldLSSealingScrews As Boolean
    Private ldRSSealingScrews As Boolean
    Private ldBCSealingScrews As Boolean
    Private ldBThardwareInc As Boolean
    Private ldGndSpliceInstalled As Boolean
    Private ldRodentBarrierInc As Boolean
    Private ldDripHoodInstalled As Boolean
    Private ldConnects2Existing As Boolean
    Private ldConnectsLeftSide As Boolean
    Private ldConnectsRightSide As Boolean
    ''' <summary>
    ''' The text fields are reset to a single space, not an empty string, so a test for an empty
    ''' comment or order will treat a reset record as filled.
    ''' </summary>
    Private ldComment As String
    Private ldDateEntered As Date
    Private ldQCAssocCode1 As Integer
    Private ldQCAssocCode2 As Integer
    Private ldProductionOrder As String
    Private ldCloseupInspHistory As String
    Private ldMCOlastUpdated As String
    Private ldUpdateTime As Date
    Private ldMimicBusCode As Integer

    ''' <summary>
    ''' Zero on a new instance, and set back to zero by every call to initCloseupInsp.
    ''' </summary>
    Public Property CloseupDBid() As Integer
        Get
            Return ldIDCloseup
        End Get
        Set(ByVal value As Integer)
            ldIDCloseup = value
        End Set
    End Property

    Public Property LeftTopBarrierCode() As Integer
        Get
            Return ldLTbarrierCode
        End Get
        Set(ByVal value As Integer)
            ldLTbarrierCode = value
        End Set
    End Property

    Public Property LeftBottomBarrierCode() As Integer
        Get
            Return ldLBbarrierCode
        End Get
        Set(ByVal value As Integer)
            ldLBbarrierCode = value
        End Set
    End Property

    Public Property RightTopBarrierCode() As Integer
        Get
            Return ldRTbarrierCode
        End Get
        Set(ByVal value As Integer)
            ldRTbarrierCode = value
        End Set
    End Property

    Public Property RightBottomBarrierCode() As Integer
        Get
            Return ldRBbarrierCode
        End Get
        Set(ByVal value As Integer)
            ldRBbarrierCode = value
        End Set
    End Property

    Public Property LeftSpliceBarCode() As Integer
        Get
            Return ldLSspliceBarCode
        End Get
        Set(ByVal value As Integer)
            ldLSspliceBarCode = value
        End Set
    End Property

    Public Property RightSpliceBarCode() As Integer
        Get
            Return ldRSspliceBarCode
        End Get
        Set(ByVal value As Integer)
            ldRSspliceBarCode = value
        End Set
    End Property

    ''' <summary>
    ''' This property has no As clause, so its type is Object. The getter boxes the Boolean field,
    ''' and the setter converts its argument to Boolean at run time: "True" or 1 becomes True, 0
    ''' becomes False, and a value with no Boolean conversion raises InvalidCastException. The other
    ''' yes/no properties below work the same way.
    ''' </summary>
    Public Property LSnoClearanceIssue()
        Get
            Return ldLSnoClearance
        End Get
        Set(ByVal value)
            ldLSnoClearance = value
        End Set
    End Property

    Public Property RSnoClearanceIssue()
        Get
            Return ldRSnoClearance
        End Get
        Set(ByVal value)
            ldRSnoClearance = value
        End Set
    End Property

    Public Property LeftSideCoversInst()
        Get
            Return ldLScoversInstalled
        End Get
        Set(ByVal value)
            ldLScoversInstalled = value
        End Set
    End Property

    Public Property RightSideCoversInst()
        Get
            Return ldRScoversInstalled
        End Get
        Set(ByVal value)
            ldRScoversInstalled = value
        End Set
    End Property

    Public Property LeftCoverSealingScrews()
        Get
            Return ldLSSealingScrews
        End Get
        Set(ByVal value)
            ldLSSealingScrews = value
        End Set
    End Property

    Public Property RightCoverSealingScrews()
        Get
            Return ldRSSealingScrews
        End Get
        Set(ByVal value)
            ldRSSealingScrews = value
        End Set
    End Property

    Public Property BackCoverSealingScrews()
        Get
            Return ldBCSealingScrews
        End Get
        Set(ByVal value)
            ldBCSealingScrews = value
        End Set
    End Property

    Public Property Bolt2HardwareInc()
        Get
            Return ldBThardwareInc
        End Get
        Set(ByVal value)
            ldBThardwareInc = value
        End Set
    End Property

    Public Property GroundSpliceInstalled()
        Get
            Return ldGndSpliceInstalled
        End Get
        Set(ByVal value)
            ldGndSpliceInstalled = value
        End Set
    End Property

    Public Property RodentBarrierIncluded()
        Get
            Return ldRodentBarrierInc
        End Get
        Set(ByVal value)
            ldRodentBarrierInc = value
        End Set
    End Property

    Public Property DripHoodInstalled()
        Get
            Return ldDripHoodInstalled
        End Get
        Set(ByVal value)
            ldDripHoodInstalled = value
        End Set
    End Property

    Public Property Connects2Existing()
        Get
            Return ldConnects2Existing
        End Get
        Set(ByVal value)
            ldConnects2Existing = value
        End Set
    End Property

    Public Property ConnectsLeftSide()
        Get
            Return ldConnectsLeftSide
        End Get
        Set(ByVal value)
            ldConnectsLeftSide = value
        End Set
    End Property

    Public Property ConnectsRightSide()
        Get
            Return ldConnectsRightSide
        End Get
        Set(ByVal value)
            ldConnectsRightSide = value
        End Set
    End Property

    Public Property CloseupComment() As String
        Get
            Return ldComment
        End Get
        Set(ByVal value As String)
            ldComment = value
        End Set
    End Property

    Public Property DateEntered() As Date
        Get
            Return ldDateEntered
        End Get
        Set(ByVal value As Date)
            ldDateEntered = value
        End Set
    End Property

    Public Property QCAssociate1() As Integer
        Get
            Return ldQCAssocCode1
        End Get
        Set(ByVal value As Integer)
            ldQCAssocCode1 = value
        End Set
    End Property

    Public Property QCAssociate2() As Integer
        Get
            Return ldQCAssocCode2
        End Get
        Set(ByVal value As Integer)
            ldQCAssocCode2 = value
        End Set
    End Property

    Public Property ProductionOrder() As String
        Get
            Return ldProductionOrder
        End Get
        Set(ByVal value As String)
            ldProductionOrder = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as one string; the class never appends to it, so any building of the history text
    ''' happens in the caller.
    ''' </summary>
    Public Property InspectionHistory() As String
        Get
            Return ldCloseupInspHistory
        End Get
        Set(ByVal value As String)
            ldCloseupInspHistory = value
        End Set
    End Property

    Public Property MCOlastUpdate() As String
        Get
            Return ldMCOlastUpdated
        End Get
        Set(ByVal value As String)
            ldMCOlastUpdated = value
        End Set
    End Property

    Public Property UpdateTime() As Date
        Get
            Return ldUpdateTime
        End Get
        Set(ByVal value As Date)
            ldUpdateTime = value
        End Set
    End Property

    Public Property MimicBusCode() As Integer
        Get
            Return ldMimicBusCode
        End Get
        Set(ByVal value As Integer)
            ldMimicBusCode = value
        End Set
    End Property

    ''' <summary>
    ''' Overwrites every field, including CloseupDBid, with its default. New calls it, and a caller
    ''' can call it again to clear an instance that is being reused for another record.
    ''' </summary>
    Public Sub initCloseupInsp()
        ldIDCloseup = 0
        ldLTbarrierCode = 0
        ldLBbarrierCode = 0
        ldRTbarrierCode = 0
        ldRBbarrierCode = 0
        ldLSspliceBarCode = 0
        ldRSspliceBarCode = 0
        ldLSnoClearance = False
        ldRSnoClearance = False
        ldLScoversInstalled = False
        ldRScoversInstalled = False
        ldLSSealingScrews = False
        ldRSSealingScrews = False
        ldBCSealingScrews = False
        ldBThardwareInc = False
        ldGndSpliceInstalled = False
        ldRodentBarrierInc = False
        ldDripHoodInstalled = False
        ldConnects2Existing = False
        ldConnectsLeftSide = False
        ldConnectsRightSide = False
        ' A single space, not an empty string; the production order, history and MCO fields use
        ' the same value.
        ldComment = " "
        ' The text "01/01/2000" converts to 1 January 2000 whether the culture reads day or month
        ' first, because both parts are 01.
        ldDateEntered = "01/01/2000"
        ldQCAssocCode1 = 0
        ldQCAssocCode2 = 0
        ldProductionOrder = " "
        ldCloseupInspHistory = " "
        ldMCOlastUpdated = " "
        ldUpdateTime = "01/01/2000"
        ldMimicBusCode = 0
    End Sub

    ''' <summary>
    ''' Delegating to initCloseupInsp means construction and a later reset give identical defaults.
    ''' </summary>
    Sub New()
        Call initCloseupInsp()
    End Sub
End Class
