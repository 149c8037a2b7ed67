''' <summary>
''' Defines data records for product verification and its follow-up. scPVRecordHeader extends
''' scVPoint and carries an order section id. scPVRecord holds its own scVPoint and document;
''' scPVNonConformance extends it with defect data, and scPVNonConfPlusDisp adds the disposition.
''' Root-cause types and lookup items for severity, escalation level and disposition complete the
''' set. Several properties pass through to a held object, so SeverityId, EscalationLvlId and the
''' point properties change that object rather than a field of their own. Constructors call public
''' Init routines that set defaults. Unset dates are 1 January 2000 for verification types and 1
''' January 1901 for root-cause rows.
''' </summary>
Public Class scPVRecordHeader
    Inherits scVPoint

    Private _OrdSectsId As Integer = 0
    Private _ProdVerId As Integer = 0
    ''' <summary>
    ''' Field initializers run after the base constructor, so the instance property DefaultDate can
    ''' be read here; the unset revision is therefore 1 January 2000.
    ''' </summary>
    Private _ProdVerRv As Date = DefaultDate
    Private _ProdVerNonConfExist As Boolean = False
    Private _ProdVerComments As String = ""
    ''' <summary>
    ''' Takes the process's Windows account name once, at construction; it keeps that name unless
    ''' UserMCO is assigned.
    ''' </summary>
    Private _UserMCO As String = Environment.UserName
    ''' <summary>
    ''' Local time when the object was created, not when a property last changed; assign UpdatedDate
    ''' to record a later time.
    ''' </summary>
    Private _UpdatedDate As Date = Date.Now
    Private _QCAssociates As List(Of scAssociateData) = New List(Of scAssociateData)

    Public Property OrdSectsId() As Integer
        Get
            Return _OrdSectsId
        End Get
        Set(ByVal Value As Integer)
            _OrdSectsId = Value
        End Set
    End Property

    Public Property ProdVerificationId() As Integer
        Get
            Return _ProdVerId
        End Get
        Set(ByVal Value As Integer)
            _ProdVerId = Value
        End Set
    End Property

    Public Property ProdVerificationRev() As Date
        Get
            Return _ProdVerRv
        End Get
        Set(ByVal Value As Date)
            _ProdVerRv = Value
        End Set
    End Property
    Public Property ProdVerificationNonConfExist() As Boolean
        Get
            Return _ProdVerNonConfExist
        End Get
        Set(ByVal Value As Boolean)
            _ProdVerNonConfExist = Value
        End Set
    End Property
    Public Property ProdVerificationComments() As String
        Get
            Return _ProdVerComments
        End Get
        Set(ByVal Value As String)
            _ProdVerComments = Value
        End Set
    End Property
    Public Property UserMCO() As String
        Get
            Return _UserMCO
        End Get
        Set(ByVal Value As String)
            _UserMCO = Value
        End Set
    End Property
    Public Property UpdatedDate() As Date
        Get
            Return _UpdatedDate
        End Get
        Set(ByVal Value As Date)
            _UpdatedDate = Value
        End Set
    End Property
    Public Property QCAssociates() As List(Of scAssociateData)
        Get
            Return _QCAssociates
        End Get
        Set(ByVal Value As List(Of scAssociateData))
            ' The setter keeps its own list object and copies the incoming elements into it. A
            ' list obtained earlier from the getter shows the new contents, and later edits to the
            ' caller's list do not reach this one. The associate objects are shared, not cloned.
            ' Assigning Nothing makes AddRange throw after the list has already been cleared.
            _QCAssociates.Clear()
            _QCAssociates.AddRange(Value)
        End Set
    End Property

    Public ReadOnly Property DefaultDate() As Date
        Get
            ' Converted from a string on each call; 01/01/2000 is 1 January 2000 in either
            ' month-day order.
            Return "01/01/2000"
        End Get
    End Property


End Class
''' <summary>
''' Verification result for one point: its own id, revision, comments and non-conformance flag, plus
''' an owned scVPoint and scDocumentControl. Point id, name and composite are not stored here but
''' forwarded to the held scVPoint.
''' </summary>
Public Class scPVRecord
    Inherits scOrderPV

    Private _ProdVerId As Integer = 0
    Private _ProdVerRv As Date = DefaultDate
    Private _ProdVerNonConfExist As Boolean = False
    Private _ProdVerComments As String = ""

    ''' <summary>
    ''' Each record starts with its own point. Once ProdVerificationPoint is assigned, the
    ''' forwarding properties act on the caller's object instead.
    ''' </summary>
    Private _VerificationPoint As New scVPoint
    Private _InspDocument As New scDocumentControl

    Private _ProdVerUserMCO As String = Environment.UserName
    Private _ProdVerUpdatedDate As Date = Date.Now

    Private _QCAssociates As List(Of scAssociateData) = New List(Of scAssociateData)

    Public Property ProdVerificationId() As Integer
        Get
            Return _ProdVerId
        End Get
        Set(ByVal Value As Integer)
            _ProdVerId = Value
        End Set
    End Property

    Public Property ProdVerificationRev() As Date
        Get
            Return _ProdVerRv
        End Get
        Set(ByVal Value As Date)
            _ProdVerRv = Value
        End Set
    End Property


    Public Property ProdVerificationNonConfExist() As Boolean
        Get
            Return _ProdVerNonConfExist
        End Get
        Set(ByVal Value As Boolean)
            _ProdVerNonConfExist = Value
        End Set
    End Property

    Public Property ProdVerificationComments() As String
        Get
            Return _ProdVerComments
        End Get
        Set(ByVal Value As String)
            _ProdVerComments = Value
        End Set
    End Property

    Public Property ProdVerificationVPointId() As Integer
        Get
            ' Forwards to the held scVPoint. If ProdVerificationPoint was set to Nothing, this and
            ' the other forwarding properties throw NullReferenceException.
            Return _VerificationPoint.VPointId
        End Get
        Set(ByVal Value As Integer)
            _VerificationPoint.VPointId = Value
        End Set
    End Property

    Public Property ProdVerificationPointName() As String
        Get
            Return _VerificationPoint.VPointName
        End Get
        Set(ByVal Value As String)
            _VerificationPoint.VPointName = Value
        End Set
    End Property

    Public Property ProdVerificationPoint() As scVPoint
        Get
            Return _VerificationPoint
        End Get
        Set(ByVal Value As scVPoint)
            ' Stores the reference, not a copy, so a later change through ProdVerificationVPointId
            ' or ProdVerificationPointName also changes the caller's object.
            _VerificationPoint = Value
        End Set
    End Property


    Public Property ProdVerificationDocument() As scDocumentControl
        Get
            Return _InspDocument
        End Get
        Set(ByVal Value As scDocumentControl)
            _InspDocument = Value
        End Set
    End Property

    Public Property ProdVerificationUserMCO() As String
        Get
            Return _ProdVerUserMCO
        End Get
        Set(ByVal Value As String)
            _ProdVerUserMCO = Value
        End Set
    End Property

    Public Property ProdVerificationUpdatedDate() As Date
        Get
            Return _ProdVerUpdatedDate
        End Get
        Set(ByVal Value As Date)
            _ProdVerUpdatedDate = Value
        End Set
    End Property

    Public Property QCAssociates() As List(Of scAssociateData)
        Get
            Return _QCAssociates
        End Get
        Set(ByVal Value As List(Of scAssociateData))
            ' Same clear-and-copy behaviour as the header's QCAssociates. The subclass's
            ' TaskAssociate and AssyPart setters differ: they swap in the caller's list itself.
            _QCAssociates.Clear()
            _QCAssociates.AddRange(Value)
        End Set
    End Property

    Public Property ProdVPointComposite() As Int64
        Get
            ' The Int64 composite lives on the scVPoint; this class keeps no copy.
            Return _VerificationPoint.VPointComposite
        End Get
        Set(ByVal Value As Int64)
            _VerificationPoint.VPointComposite = Value
        End Set
    End Property

    Public ReadOnly Property DefaultDate() As Date
        Get
            ' A separate 1 January 2000 placeholder; the subclasses use it for their unset
            ' revision, update and disposition dates.
            Return "01/01/2000"
        End Get
    End Property


End Class
''' <summary>
''' One non-conformance found during a verification. It inherits the order and verification fields
''' of scPVRecord. Its constructor runs the base initializers first and then InitNonConf.
''' </summary>
Public Class scPVNonConformance
    Inherits scPVRecord


    Private _NonConfId As Integer
    Private _NonConfRv As Date
    Private _NonConfResponsible As Long
    Private _NonConfAffected As Long
    Private _NonConfDefect As Long
    Private _NonConfDevice As Long
    Private _NonConfDetails As String
    Private _NonConfQty As Short

    Private _NonConfUserMCO As String
    Private _NonConfUpdatedDate As Date

    Private _NonConfAssyPart As List(Of scItemMaster)
    Private _NonConfTaskAssoc As List(Of scAssociateData)

    Private _Severity As scSeverity
    Private _Esculation As scEscalationLvl

    Private _RootCauseId As Integer
    Private _CorrActId As Integer


    Sub New()
        InitNonConf()
    End Sub

    ''' <summary>
    ''' Public so an instance can be reset to the same defaults later. Lists and lookup objects are
    ''' replaced rather than cleared, so a list handed out earlier keeps its old contents.
    ''' </summary>
    Public Sub InitNonConf()
        _NonConfId = 0
        ' The user name starts empty here, while the base record takes the process account.
        _NonConfRv = DefaultDate
        _NonConfResponsible = 0
        _NonConfAffected = 0
        _NonConfDefect = 0
        _NonConfDevice = 0
        _NonConfDetails = ""
        ' A new non-conformance counts one item. Quantity is a Short, so it holds at most 32767.
        _NonConfQty = 1
        _NonConfAssyPart = New List(Of scItemMaster)
        _NonConfTaskAssoc = New List(Of scAssociateData)
        _NonConfUpdatedDate = DefaultDate
        _NonConfUserMCO = ""
        ' Each instance gets its own placeholder severity (id 1, Undefined) and escalation level
        ' (id 0, DF). SeverityId and EscalationLvlId write into these objects until they are
        ' replaced.
        _Severity = New scSeverity
        _Esculation = New scEscalationLvl

        ' Root cause and corrective action ids start at 1, not 0.
        _RootCauseId = 1
        _CorrActId = 1

    End Sub

    Public Property NonConfId() As Integer
        Get
            Return _NonConfId
        End Get
        Set(ByVal Value As Integer)
            _NonConfId = Value
        End Set
    End Property

    'Re-Using for Order Grid 08-25-2018
    Public Property NonConfRev() As Date
        Get
            Return _NonConfRv
        End Get
        Set(ByVal Value As Date)
            _NonConfRv = Value
        End Set
    End Property

    'Re-Using for Order Grid 08-25-2018
    Public Property Responsible() As Long
        Get
            Return _NonConfResponsible
        End Get
        Set(ByVal Value As Long)
            _NonConfResponsible = Value
        End Set
    End Property

    Public Property Affected() As Long
        Get
            Return _NonConfAffected
        End Get
        Set(ByVal Value As Long)
            _NonConfAffected = Value
        End Set
    End Property

    Public Property Defect() As Long
        Get
            Return _NonConfDefect
        End Get
        Set(ByVal Value As Long)
            _NonConfDefect = Value
        End Set
    End Property

    Public Property Device() As Long
        Get
            Return _NonConfDevice
        End Get
        Set(ByVal Value As Long)
            _NonConfDevice = Value
        End Set
    End Property

    Public Property Details() As String
        Get
            Return _NonConfDetails
        End Get
        Set(ByVal Value As String)
            _NonConfDetails = Value
        End Set
    End Property

    Public Property Quantity() As Short
        Get
            Return _NonConfQty
        End Get
        Set(ByVal Value As Short)
            _NonConfQty = Value
        End Set
    End Property

    Public Property Severity() As scSeverity
        Get
            Return _Severity
        End Get
        Set(ByVal Value As scSeverity)
            _Severity = Value
        End Set
    End Property
    Public Property SeverityId() As Integer
        Get
            ' Reads and writes the id on the held scSeverity. If Severity is a shared lookup
            ' object, setting SeverityId changes it for every holder; if Severity is Nothing, both
            ' accessors throw.
            Return _Severity.SeverityId
        End Get
        Set(ByVal Value As Integer)
            _Severity.SeverityId = Value
        End Set
    End Property
    Public Property Escalation() As scEscalationLvl
        Get
            Return _Esculation
        End Get
        Set(ByVal Value As scEscalationLvl)
            _Esculation = Value
        End Set
    End Property
    Public Property EscalationLvlId() As Integer
        Get
            ' Same pass-through as SeverityId, applied to the held escalation level.
            Return _Esculation.EscalationLvlId
        End Get
        Set(ByVal Value As Integer)
            _Esculation.EscalationLvlId = Value
        End Set
    End Property

    Public Property NonConfUserMCO() As String
        Get
            Return _NonConfUserMCO
        End Get
        Set(ByVal Value As String)
            _NonConfUserMCO = Value
        End Set
    End Property

    Public Property NonConfUpdatedDate() As Date
        Get
            Return _NonConfUpdatedDate
        End Get
        Set(ByVal Value As Date)
            _NonConfUpdatedDate = Value
        End Set
    End Property
    Public Property TaskAssociate As List(Of scAssociateData)
        Get
            Return _NonConfTaskAssoc
        End Get
        Set(ByVal Value As List(Of scAssociateData))
            ' Unlike QCAssociates, this stores the caller's list itself, so both sides see later
            ' changes; Nothing is accepted and returned as is. AssyPart behaves the same way.
            _NonConfTaskAssoc = Value
        End Set
    End Property

    Public Property AssyPart() As List(Of scItemMaster)
        Get
            Return _NonConfAssyPart
        End Get
        Set(ByVal Value As List(Of scItemMaster))
            _NonConfAssyPart = Value
        End Set
    End Property

    Public Property RootCauseId() As Integer
        Get
            Return _RootCauseId
        End Get
        Set(ByVal Value As Integer)
            _RootCauseId = Value
        End Set
    End Property
    Public Property CorrActId() As Integer
        Get
            Return _CorrActId
        End Get
        Set(ByVal Value As Integer)
            _CorrActId = Value
        End Set
    End Property

End Class

''' <summary>
''' Adds disposition data to a non-conformance. Construction runs scPVRecord's initializers, then
''' InitNonConf, then InitDisposition.
''' </summary>
Public Class scPVNonConfPlusDisp
    Inherits scPVNonConformance

    Private _DispositionId As Integer
    Private _Disposition As scDispositions
    Private _NonConfDispDetails As String
    Private _NonConfDispReworkMin As Integer
    Private _NonConfDispDate As DateTime
    Private _NonConfDispCorrBy As List(Of scAssociateData)
    Private _NonConfDispVerifiedBy As List(Of scAssociateData)
    Private _RecordStatus As String


    Sub New()
        InitDisposition()
    End Sub
    ''' <summary>
    ''' Resets only the disposition fields and leaves the non-conformance fields as they are.
    ''' _RecordStatus is not set here and stays Nothing until assigned.
    ''' </summary>
    Public Sub InitDisposition()
        _DispositionId = 1
        ' The id field (1) and the new scDispositions (its own id 0) are independent; neither
        ' setter updates the other.
        _Disposition = New scDispositions
        _DispositionId = 1
        _NonConfDispDetails = ""
        _NonConfDispReworkMin = 0
        _NonConfDispDate = DefaultDate
        _NonConfDispCorrBy = New List(Of scAssociateData)
        _NonConfDispVerifiedBy = New List(Of scAssociateData)

    End Sub
    Public Property DispositionId() As Integer
        Get
            Return _DispositionId
        End Get
        Set(ByVal Value As Integer)
            _DispositionId = Value
        End Set
    End Property
    Public Property Disposition() As scDispositions
        Get
            Return _Disposition
        End Get
        Set(ByVal Value As scDispositions)
            _Disposition = Value
        End Set
    End Property

    Public Property DispositionDetails() As String
        Get
            Return _NonConfDispDetails
        End Get
        Set(ByVal Value As String)
            _NonConfDispDetails = Value
        End Set
    End Property
    Public Property DispositionReworkMinutes() As Integer
        Get
            Return _NonConfDispReworkMin
        End Get
        Set(ByVal Value As Integer)
            _NonConfDispReworkMin = Value
        End Set
    End Property
    Public Property DispositionDate() As DateTime
        Get
            Return _NonConfDispDate
        End Get
        Set(ByVal Value As DateTime)
            _NonConfDispDate = Value
        End Set
    End Property
    Public Property DispositionCorrectedBy() As List(Of scAssociateData)
        Get
            Return _NonConfDispCorrBy
        End Get
        Set(ByVal Value As List(Of scAssociateData))
            _NonConfDispCorrBy = Value
        End Set
    End Property
    Public Property DispositionVerifiedBy() As List(Of scAssociateData)
        Get
            Return _NonConfDispVerifiedBy
        End Get
        Set(ByVal Value As List(Of scAssociateData))
            _NonConfDispVerifiedBy = Value
        End Set
    End Property
    '-----------Order Grid 08-27-2018
    Public Property RecordStatus() As String
        Get
            Return _RecordStatus
        End Get
        Set(ByVal Value As String)
            _RecordStatus = Value
        End Set
    End Property

    Public ReadOnly Property PVNonConfPlusDisp() As scPVNonConfPlusDisp
        Get
            ' Builds a fresh instance and copies values property by property. It is a shallow
            ' copy: Severity, Disposition, the point, the document and the AssyPart, TaskAssociate
            ' and disposition associate lists are shared with this object. Any field not assigned
            ' below keeps the default from the new instance's constructors.
            Dim scNC As New scPVNonConfPlusDisp

            scNC.Affected = Me.Affected
            scNC.AreaVerification = Me.AreaVerification
            scNC.AreaVerNonConfCount = Me.AreaVerNonConfCount
            scNC.AssyPart = Me.AssyPart
            scNC.Defect = Me.Defect
            scNC.Details = Me.Details
            scNC.Device = Me.Device
            scNC.Disposition = Me.Disposition
            scNC.DispositionCorrectedBy = Me.DispositionCorrectedBy
            scNC.DispositionDate = Me.DispositionDate
            scNC.DispositionDetails = Me.DispositionDetails
            scNC.DispositionId = Me.DispositionId
            scNC.DispositionReworkMinutes = Me.DispositionReworkMinutes
            scNC.DispositionVerifiedBy = Me.DispositionVerifiedBy
            scNC.NonConfId = Me.NonConfId
            scNC.NonConfRev = Me.NonConfRev
            scNC.NonConfUpdatedDate = Me.NonConfUpdatedDate
            scNC.NonConfUserMCO = Me.NonConfUserMCO
            scNC.OrderFO = Me.OrderFO
            scNC.OrderId = Me.OrderId
            scNC.OrderJobName = Me.OrderJobName
            scNC.OrderLineId = Me.OrderLineId
            scNC.OrderLineNum = Me.OrderLineNum
            scNC.OrderLineQty = Me.OrderLineQty
            scNC.OrderLineShipDt = Me.OrderLineShipDt
            scNC.OrderLineSL = Me.OrderLineSL
            scNC.OrderLineSS = Me.OrderLineSS
            scNC.OrdSectsId = Me.OrdSectsId
            scNC.OrdSectsNum = Me.OrdSectsNum
            scNC.OrdSectsProdNum = Me.OrdSectsProdNum
            scNC.ProdVerificationComments = Me.ProdVerificationComments
            scNC.ProdVerificationDocument = Me.ProdVerificationDocument
            scNC.ProdVerificationId = Me.ProdVerificationId
            scNC.ProdVerificationNonConfExist = Me.ProdVerificationNonConfExist
            scNC.ProdVerificationPoint = Me.ProdVerificationPoint
            ' scNC now holds this object's scVPoint, so this and the later point id and composite
            ' assignments write that object's own values back into it.
            scNC.ProdVerificationPointName = Me.ProdVerificationPointName
            scNC.ProdVerificationRev = Me.ProdVerificationRev
            scNC.ProdVerificationUpdatedDate = Me.ProdVerificationUpdatedDate
            scNC.ProdVerificationUserMCO = Me.ProdVerificationUserMCO
            scNC.ProdVerificationVPointId = Me.ProdVerificationVPointId
            scNC.ProdVPointComposite = Me.ProdVPointComposite
            ' Only QCAssociates gets a separate list, filled through the clear-and-copy setter;
            ' its associate objects are still shared.
            scNC.QCAssociates = Me.QCAssociates
            scNC.Quantity = Me.Quantity
            scNC.RecordStatus = Me.RecordStatus
            scNC.Responsible = Me.Responsible
            scNC.Severity = Me.Severity

            scNC.TaskAssociate = Me.TaskAssociate

            Return scNC

        End Get
    End Property

End Class
''' <summary>
''' Root-cause data for one non-conformance, linked by NonConfId, with the assigned and completing
''' associates as lists. New calls InitRootCause, which can also reset an instance. The list setters
''' store the caller's list itself.
''' </summary>
Public Class scRootCause

    Private _RootCauseId As Integer
    Private _NonConfId As Integer
    Private _RootCauseComposite As Long
    Private _RootCauseDetails As String
    Private _RootCauseUpdatedLogin As String
    Private _RootCauseUpdatedDt As Date
    Private _RootCauseDueDt As Date
    Private _RootCauseAssignedAssoc As List(Of scAssociateData)
    Private _RootCauseCompletedDt As Date
    Private _RootCauseCompletedByAssoc As List(Of scAssociateData)
    Private _RootCauseHistory As String

    Sub New()
        InitRootCause()
    End Sub

    Public Sub InitRootCause()
        _RootCauseId = 0
        _NonConfId = 0
        _RootCauseComposite = 0
        _RootCauseDetails = ""
        _RootCauseUpdatedDt = "01/01/1901"
        _RootCauseDueDt = "01/01/1901"
        _RootCauseAssignedAssoc = New List(Of scAssociateData)
        _RootCauseCompletedDt = "01/01/1901"
        _RootCauseCompletedByAssoc = New List(Of scAssociateData)
        _RootCauseUpdatedLogin = ""
        _RootCauseHistory = ""

    End Sub

    Public Property RootCauseId() As Integer
        Get
            Return _RootCauseId
        End Get
        Set(ByVal Value As Integer)
            _RootCauseId = Value
        End Set
    End Property

    Public Property NonConfId() As Integer
        Get
            Return _NonConfId
        End Get
        Set(ByVal Value As Integer)
            _NonConfId = Value
        End Set
    End Property
    Public Property RootCauseComposite() As Long
        Get
            Return _RootCauseComposite
        End Get
        Set(ByVal Value As Long)
            _RootCauseComposite = Value
        End Set
    End Property

    '---Order Grid 10/05/2018
    Public Property RootCauseDetails() As String
        Get
            Return _RootCauseDetails
        End Get
        Set(ByVal Value As String)
            _RootCauseDetails = Value
        End Set
    End Property

    Public Property RootCauseUpdatedLogin() As String
        Get
            Return _RootCauseUpdatedLogin
        End Get
        Set(ByVal Value As String)
            _RootCauseUpdatedLogin = Value
        End Set
    End Property

    Public Property RootCauseUpdatedDt() As Date
        Get
            Return _RootCauseUpdatedDt
        End Get
        Set(ByVal Value As Date)
            _RootCauseUpdatedDt = Value
        End Set
    End Property
    '10/05/2018
    Public Property RootCauseDueDt() As Date
        Get
            Return _RootCauseDueDt
        End Get
        Set(ByVal Value As Date)
            _RootCauseDueDt = Value
        End Set
    End Property
    ' 10/05/2018
    Public Property RootCauseAssignedAssoc() As List(Of scAssociateData)
        Get
            Return _RootCauseAssignedAssoc
        End Get
        Set(ByVal Value As List(Of scAssociateData))
            _RootCauseAssignedAssoc = Value
        End Set
    End Property
    Public Property RootCauseCompletedDt() As Date
        Get
            Return _RootCauseCompletedDt
        End Get
        Set(ByVal Value As Date)
            _RootCauseCompletedDt = Value
        End Set
    End Property
    Public Property RootCauseCompletedByAssoc() As List(Of scAssociateData)
        Get
            Return _RootCauseCompletedByAssoc
        End Get
        Set(ByVal Value As List(Of scAssociateData))
            _RootCauseCompletedByAssoc = Value
        End Set
    End Property
    Public Property RootCauseHistory() As String
        Get
            Return _RootCauseHistory
        End Get
        Set(ByVal Value As String)
            _RootCauseHistory = Value
        End Set
    End Property


End Class
''' <summary>
''' Flat root-cause assignment row: the assigned associates are one String, not a list, so nothing
''' links it to scRootCause's list.
''' </summary>
Public Class scRCAssignGrid
    Private _NonConfId As Integer
    Private _NonConfDetails As String
    Private _RootCauseId As Integer
    Private _RootCauseDueDt As Date
    Private _RootCauseAssignedAssoc As String
    Sub New()
        InitRootCause()
    End Sub

    Public Sub InitRootCause()

        _RootCauseId = 0
        _NonConfId = 0
        _NonConfDetails = ""
        _RootCauseDueDt = "01/01/1901"
        ' A single space, not empty, so a new row does not pass an empty-string test.
        _RootCauseAssignedAssoc = " "
    End Sub

    Public Property RootCauseId() As Integer
        Get
            Return _RootCauseId
        End Get
        Set(ByVal Value As Integer)
            _RootCauseId = Value
        End Set
    End Property

    Public Property NonConfId() As Integer
        Get
            Return _NonConfId
        End Get
        Set(ByVal Value As Integer)
            _NonConfId = Value
        End Set
    End Property
    Public Property NonConfDetails() As String
        Get
            Return _NonConfDetails
        End Get
        Set(ByVal Value As String)
            _NonConfDetails = Value
        End Set
    End Property

    Public Property RootCauseDueDt() As Date
        Get
            Return _RootCauseDueDt
        End Get
        Set(ByVal Value As Date)
            _RootCauseDueDt = Value
        End Set
    End Property

    Public Property RootCauseAssignedAssoc() As String
        Get
            Return _RootCauseAssignedAssoc
        End Get
        Set(ByVal Value As String)
            _RootCauseAssignedAssoc = Value
        End Set
    End Property

End Class

Public Class scSeverity

    Private _SeverityId As Integer
    Private _AssemLineId As Integer

    Private _SeverityAddrv As String 'short name
    Private _SeverityName As String  'Full Description - Used in Scap

    Private _SeverityValue As Byte   ' typically 1 - 3
    Private _SeverityActive As Boolean

    Public Sub New()
        _SeverityId = 1
        _AssemLineId = 1
        _SeverityAddrv = "0"
        _SeverityName = "Undefined"
        _SeverityValue = 0
        _SeverityActive = True
    End Sub

    Public Property SeverityId() As Integer

        Get
            Return _SeverityId
        End Get

        Set(ByVal Value As Integer)

            _SeverityId = Value

        End Set

    End Property

    Public Property AssemLineId() As Integer

        Get

            Return _AssemLineId

        End Get

        Set(ByVal Value As Integer)

            _AssemLineId = Value

        End Set

    End Property

    Public Property SeverityAbbrv() As String

        Get
            Return _SeverityAddrv
        End Get

        Set(ByVal Value As String)

            _SeverityAddrv = Value

        End Set

    End Property

    Public Property SeverityName() As String

        Get
            Return _SeverityName
        End Get

        Set(ByVal Value As String)

            _SeverityName = Value

        End Set

    End Property

    Public Property SeverityValue() As Byte

        Get
            Return _SeverityValue
        End Get

        Set(ByVal Value As Byte)

            _SeverityValue = Value

        End Set

    End Property

    Public Property SeverityActive() As Boolean

        Get
            Return _SeverityActive
        End Get

        Set(ByVal Value As Boolean)

            _SeverityActive = Value

        End Set

    End Property

    Public Overrides Function toString() As String

        ' Overrides Object.ToString (VB names ignore case), joining abbreviation and name with " -
        ' ", so a default instance gives "0 - Undefined".
        Return _SeverityAddrv & " " & "-" & " " & _SeverityName

    End Function

End Class

Public Class scEscalationLvl

    Private _EscalationLvlId As Integer
    Private _AssemLineId As Integer

    Private _EscalationLvlAddrv As String
    Private _EscalationLvlName As String
    Private _EscalationLvlValue As Byte
    Private _EscalationLvlActive As Boolean

    Public Sub New()
        _EscalationLvlId = 0
        _AssemLineId = 0
        _EscalationLvlAddrv = "DF"
        _EscalationLvlName = "Default Value"
        _EscalationLvlValue = 0
        _EscalationLvlActive = True
    End Sub

    Public Property EscalationLvlId() As Integer
        Get
            Return _EscalationLvlId
        End Get
        Set(ByVal Value As Integer)
            _EscalationLvlId = Value
        End Set
    End Property

    Public Property AssemLineId() As Integer
        Get
            Return _AssemLineId
        End Get
        Set(ByVal Value As Integer)
            _AssemLineId = Value
        End Set
    End Property

    Public Property EscalationLvlAbbrv() As String
        Get
            Return _EscalationLvlAddrv
        End Get
        Set(ByVal Value As String)
            _EscalationLvlAddrv = Value
        End Set
    End Property

    Public Property EscalationLvlName() As String
        Get
            Return _EscalationLvlName
        End Get
        Set(ByVal Value As String)
            _EscalationLvlName = Value
        End Set
    End Property

    Public Property EscalationLvlValue() As Byte
        Get
            Return _EscalationLvlValue
        End Get
        Set(ByVal Value As Byte)
            _EscalationLvlValue = Value
        End Set
    End Property

    Public Property EscalationLvlActive() As Boolean
        Get
            Return _EscalationLvlActive
        End Get
        Set(ByVal Value As Boolean)
            _EscalationLvlActive = Value
        End Set
    End Property

    Public Overrides Function toString() As String

        Return _EscalationLvlAddrv & " " & "-" & " " & _EscalationLvlName

    End Function


End Class

''' <summary>
''' Disposition lookup item with the same layout but no value field. A new instance is empty and
''' inactive, so its ToString returns only " - ".
''' </summary>
Public Class scDispositions

    Private _DispositionId As Integer
    Private _AssemLineId As Integer

    Private _DispositionAddrv As String
    Private _DispositionName As String
    Private _DispositionActive As Boolean

    Public Sub New()
        _DispositionId = 0
        _AssemLineId = 0
        _DispositionAddrv = ""
        _DispositionName = ""
        _DispositionActive = False

    End Sub

    Public Property DispositionId() As Integer
        Get
            Return _DispositionId
        End Get
        Set(ByVal Value As Integer)
            _DispositionId = Value
        End Set
    End Property

    Public Property AssemLineId() As Integer
        Get
            Return _AssemLineId
        End Get
        Set(ByVal Value As Integer)
            _AssemLineId = Value
        End Set
    End Property

    Public Property DispositionAbbrv() As String
        Get
            Return _DispositionAddrv
        End Get
        Set(ByVal Value As String)
            _DispositionAddrv = Value
        End Set
    End Property

    Public Property DispositionName() As String
        Get
            Return _DispositionName
        End Get
        Set(ByVal Value As String)
            _DispositionName = Value
        End Set
    End Property

    Public Property DispositionActive() As Boolean
        Get
            Return _DispositionActive
        End Get
        Set(ByVal Value As Boolean)
            _DispositionActive = Value
        End Set
    End Property

    Public Overrides Function toString() As String

        Return _DispositionAddrv & " " & "-" & " " & _DispositionName

    End Function

End Class
