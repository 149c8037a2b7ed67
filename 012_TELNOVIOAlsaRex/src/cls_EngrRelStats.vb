' Tallies engineering release timeliness and assembly audit results for one assembly line over a
' release date window, split into three engineering groups (ICS, DCS, WWT). CalStats takes the
' order lines returned by clsEngineAlsaRex and places each in its group. It counts the line as
' scheduled, marks it on time or late, and adds the line's mechanical and electrical audit counts
' to the group's scOrderAuditStats totals. The read-only percentage and DPU properties recompute
' from these stored counters on every read, so they also reflect values written through the public
' setters. scOrderAuditStats is the counter record used both for one line's audit result and for
' the running group totals.
Option Explicit On

Imports TELNOVIO.StCl
Imports TELNOVIO.dBc

''' <summary>
''' Holds one identical set of counters per engineering group: scheduled releases, on-time releases,
''' the late order lines themselves, and mechanical and electrical audit totals. The three-argument
''' constructor fills them at once. The parameterless one leaves them zeroed until CalStats is
''' called.
''' </summary>
Public Class scEngrRelStats

    ''' <summary>
    ''' ICS counters. After CalStats, _ICSRelOTOS plus the number of entries in _ICSLateOrders
    ''' equals _ICSSchRel, because every ICS line increments the scheduled count and then exactly
    ''' one of the other two.
    ''' </summary>
    Private _ICSSchRel As Int16
    Private _ICSRelOTOS As Int16
    Private _ICSLateOrders As List(Of scOrderImportInfo)
    Private _ICSMechAuditStats As scOrderAuditStats
    Private _ICSElectAuditStats As scOrderAuditStats

    ''' <summary>
    ''' DCS counters, kept the same way as the ICS set.
    ''' </summary>
    Private _DCSSchRel As Int16
    Private _DCSRelOTOS As Int16
    Private _DCSLateOrders As List(Of scOrderImportInfo)
    Private _DCSMechAuditStats As scOrderAuditStats
    Private _DCSElectAuditStats As scOrderAuditStats

    ''' <summary>
    ''' WWT counters, kept the same way as the ICS set.
    ''' </summary>
    Private _WWTSchRel As Int16
    Private _WWTRelOTOS As Int16
    Private _WWTLateOrders As List(Of scOrderImportInfo)
    Private _WWTMechAuditStats As scOrderAuditStats
    Private _WWTElectAuditStats As scOrderAuditStats

    Public Sub New()
        InitClass()
    End Sub

    Public Sub New(ByVal AssemblyLine As String, ByVal ReleaseDtStart As Date, ByVal ReleaseDtEnd As Date)
        InitClass()
        CalStats(AssemblyLine, ReleaseDtStart, ReleaseDtEnd)
    End Sub

    ''' <summary>
    ''' Resets every counter to zero and gives each group new, empty lists and audit records,
    ''' dropping references to the earlier ones. CalStats calls this first, so a second call starts
    ''' from zero instead of adding to the previous window's totals.
    ''' </summary>
    Private Sub InitClass()
        _ICSSchRel = 0
        _ICSRelOTOS = 0
        _ICSLateOrders = New List(Of scOrderImportInfo)
        _ICSMechAuditStats = New scOrderAuditStats
        _ICSElectAuditStats = New scOrderAuditStats

        _DCSSchRel = 0
        _DCSRelOTOS = 0
        _DCSLateOrders = New List(Of scOrderImportInfo)
        _DCSMechAuditStats = New scOrderAuditStats
        _DCSElectAuditStats = New scOrderAuditStats

        _WWTSchRel = 0
        _WWTRelOTOS = 0
        _WWTLateOrders = New List(Of scOrderImportInfo)
        _WWTMechAuditStats = New scOrderAuditStats
        _WWTElectAuditStats = New scOrderAuditStats
    End Sub

    Public Property ICSSchRel() As Int16
        Get
            Return _ICSSchRel
        End Get
        Set(ByVal value As Int16)
            _ICSSchRel = value
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object but stored as Int16. The getter returns the boxed short, and the setter
    ''' converts through CShort. A numeric string or Double is therefore accepted (2.5 becomes 2
    ''' under VB's round-half-to-even rule), while a value that cannot convert throws. DCSRelOTOS
    ''' and WWTRelOTOS behave the same way.
    ''' </summary>
    Public Property ICSRelOTOS() As Object
        Get
            Return _ICSRelOTOS
        End Get
        Set(ByVal value As Object)
            _ICSRelOTOS = CShort(value)
        End Set
    End Property

    Public Property ICSLateOrders() As List(Of scOrderImportInfo)
        Get
            Return _ICSLateOrders
        End Get
        Set(ByVal value As List(Of scOrderImportInfo))
            _ICSLateOrders = value
        End Set
    End Property

    Public Property ICSMechAuditStats As scOrderAuditStats
        Get
            Return _ICSMechAuditStats
        End Get
        Set(ByVal value As scOrderAuditStats)
            _ICSMechAuditStats = value
        End Set
    End Property

    Public Property ICSElectAuditStats As scOrderAuditStats
        Get
            Return _ICSElectAuditStats
        End Get
        Set(ByVal value As scOrderAuditStats)
            _ICSElectAuditStats = value
        End Set
    End Property

    Public Property DCSSchRel() As Int16
        Get
            Return _DCSSchRel
        End Get
        Set(ByVal value As Int16)
            _DCSSchRel = value
        End Set
    End Property

    Public Property DCSRelOTOS() As Object
        Get
            Return _DCSRelOTOS
        End Get
        Set(ByVal value As Object)
            _DCSRelOTOS = CShort(value)
        End Set
    End Property

    Public Property DCSLateOrders() As List(Of scOrderImportInfo)
        Get
            Return _DCSLateOrders
        End Get
        Set(ByVal value As List(Of scOrderImportInfo))
            _DCSLateOrders = value
        End Set
    End Property

    Public Property DCSMechAuditStats As scOrderAuditStats
        Get
            Return _DCSMechAuditStats
        End Get
        Set(ByVal value As scOrderAuditStats)
            _DCSMechAuditStats = value
        End Set
    End Property

    Public Property DCSElectAuditStats As scOrderAuditStats
        Get
            Return _DCSElectAuditStats
        End Get
        Set(ByVal value As scOrderAuditStats)
            _DCSElectAuditStats = value
        End Set
    End Property

    Public Property WWTSchRel() As Int16
        Get
            Return _WWTSchRel
        End Get
        Set(ByVal value As Int16)
            _WWTSchRel = value
        End Set
    End Property

    Public Property WWTRelOTOS() As Object
        Get
            Return _WWTRelOTOS
        End Get
        Set(ByVal value As Object)
            _WWTRelOTOS = CShort(value)
        End Set
    End Property

    Public Property WWTLateOrders() As List(Of scOrderImportInfo)
        Get
            Return _WWTLateOrders
        End Get
        Set(ByVal value As List(Of scOrderImportInfo))
            _WWTLateOrders = value
        End Set
    End Property

    Public Property WWTMechAuditStats As scOrderAuditStats
        Get
            Return _WWTMechAuditStats
        End Get
        Set(ByVal value As scOrderAuditStats)
            _WWTMechAuditStats = value
        End Set
    End Property

    Public Property WWTElectAuditStats As scOrderAuditStats
        Get
            Return _WWTElectAuditStats
        End Get
        Set(ByVal value As scOrderAuditStats)
            _WWTElectAuditStats = value
        End Set
    End Property

    ''' <summary>
    ''' Percent of the group's scheduled releases that were on time. VB's / operator on two Int16
    ''' values yields a Double, so nothing is truncated: 3 on time of 4 scheduled gives 75. With no
    ''' scheduled releases it returns 0 instead of dividing by zero. The DCS and WWT versions follow
    ''' the same pattern.
    ''' </summary>
    Public ReadOnly Property ICSPctOTOS As Decimal
        Get
            If _ICSSchRel > 0 Then
                Return CType((_ICSRelOTOS / _ICSSchRel * 100), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property DCSPctOTOS As Decimal
        Get
            If _DCSSchRel > 0 Then
                Return CType((_DCSRelOTOS / _DCSSchRel * 100), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property WWTPctOTOS As Decimal
        Get
            If _WWTSchRel > 0 Then
                Return CType((_WWTRelOTOS / _WWTSchRel * 100), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Pools the three groups before dividing, so each order line weighs equally rather than each
    ''' group. For example, ICS 9 of 10 and DCS 1 of 2 with no WWT gives 10 / 12 = 83.33, not the 70
    ''' that averaging 90 and 50 would give. Returns 0 when no group has scheduled releases.
    ''' </summary>
    Public ReadOnly Property AveOTOS As Decimal
        Get
            If (_ICSSchRel + _DCSSchRel + _WWTSchRel) > 0 Then
                Return CType((((_ICSRelOTOS + _DCSRelOTOS + _WWTRelOTOS) / (_ICSSchRel + _DCSSchRel + _WWTSchRel)) * 100), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Audited count over section count, both summed across the three groups' mechanical totals: 12
    ''' audited of 16 sections gives 75.
    ''' </summary>
    Public ReadOnly Property AveMechAuditPct As Decimal
        Get
            If (_ICSMechAuditStats.SectCnt + _DCSMechAuditStats.SectCnt + _WWTMechAuditStats.SectCnt) > 0 Then
                Return CType((((_ICSMechAuditStats.Audited + _DCSMechAuditStats.Audited + _WWTMechAuditStats.Audited) / (_ICSMechAuditStats.SectCnt + _DCSMechAuditStats.SectCnt + _WWTMechAuditStats.SectCnt)) * 100), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' AuditNPF as a percent of the audited count, pooled across groups. The guard tests the
    ''' Audited sum because that sum is the divisor.
    ''' </summary>
    Public ReadOnly Property AveMechFPYPct As Decimal
        Get
            If (_ICSMechAuditStats.Audited + _DCSMechAuditStats.Audited + _WWTMechAuditStats.Audited) > 0 Then
                Return CType((((_ICSMechAuditStats.AuditNPF + _DCSMechAuditStats.AuditNPF + _WWTMechAuditStats.AuditNPF) / (_ICSMechAuditStats.Audited + _DCSMechAuditStats.Audited + _WWTMechAuditStats.Audited)) * 100), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unlike the percentages, this is not multiplied by 100: 6 defects over 4 audited gives 1.5.
    ''' </summary>
    Public ReadOnly Property AveMechDPU As Decimal
        Get
            If (_ICSMechAuditStats.Audited + _DCSMechAuditStats.Audited + _WWTMechAuditStats.Audited) > 0 Then
                Return CType(((_ICSMechAuditStats.AuditDefects + _DCSMechAuditStats.AuditDefects + _WWTMechAuditStats.AuditDefects) / (_ICSMechAuditStats.Audited + _DCSMechAuditStats.Audited + _WWTMechAuditStats.Audited)), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Electrical counterpart of AveMechAuditPct. The electrical FPY and DPU properties below
    ''' mirror the mechanical ones in the same way.
    ''' </summary>
    Public ReadOnly Property AveElectAuditPct As Decimal
        Get
            If (_ICSElectAuditStats.SectCnt + _DCSElectAuditStats.SectCnt + _WWTElectAuditStats.SectCnt) > 0 Then
                Return CType((((_ICSElectAuditStats.Audited + _DCSElectAuditStats.Audited + _WWTElectAuditStats.Audited) / (_ICSElectAuditStats.SectCnt + _DCSElectAuditStats.SectCnt + _WWTElectAuditStats.SectCnt)) * 100), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property AveElectFPYPct As Decimal
        Get
            If (_ICSElectAuditStats.Audited + _DCSElectAuditStats.Audited + _WWTElectAuditStats.Audited) > 0 Then
                Return CType((((_ICSElectAuditStats.AuditNPF + _DCSElectAuditStats.AuditNPF + _WWTElectAuditStats.AuditNPF) / (_ICSElectAuditStats.Audited + _DCSElectAuditStats.Audited + _WWTElectAuditStats.Audited)) * 100), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property AveElectDPU As Decimal
        Get
            If (_ICSElectAuditStats.Audited + _DCSElectAuditStats.Audited + _WWTElectAuditStats.Audited) > 0 Then
                Return CType(((_ICSElectAuditStats.AuditDefects + _DCSElectAuditStats.AuditDefects + _WWTElectAuditStats.AuditDefects) / (_ICSElectAuditStats.Audited + _DCSElectAuditStats.Audited + _WWTElectAuditStats.Audited)), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Sums SectCnt from the electrical audit totals only. The mechanical SectCnt values are not
    ''' added in.
    ''' </summary>
    Public ReadOnly Property TotSections As Integer
        Get
            Return CType(_ICSElectAuditStats.SectCnt + _DCSElectAuditStats.SectCnt + _WWTElectAuditStats.SectCnt, Integer)
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds all counters for one assembly line and release window. Each order line needs two
    ''' audit lookups, one with the mechanical and one with the electrical audit id, both keyed on
    ''' the line id and its actual engineering release date.
    ''' </summary>
    Public Sub CalStats(ByVal AssemblyLine As String, ByVal ReleaseDtStart As Date, ByVal ReleaseDtEnd As Date)
        InitClass()
        Dim mAuditMechId, mAuditElectId As Integer

        ' Only SWBD and LVDO map to audit ids. For any other line, both ids keep their default of
        ' 0 and are still passed to the audit lookups.
        Select Case AssemblyLine
            Case "SWBD"
                mAuditMechId = 28
                mAuditElectId = 29
            Case "LVDO"
                mAuditMechId = 36
                mAuditElectId = 37
        End Select

        Dim clsEngr As New clsEngineAlsaRex
        Dim colEngrActvs As New List(Of scOrderImportInfo)
        ' This list is the only source of order lines. An empty result leaves every counter at
        ' zero, so every derived property returns 0.
        colEngrActvs = clsEngr.rtnEngrOrderStatus(AssemblyLine, ReleaseDtStart, ReleaseDtEnd)

        For Each ordInfo In colEngrActvs
            Select Case ordInfo.OrderLineEngrGrp
                Case "ICS" 'ICS
                    _ICSSchRel += 1
                    ' A line is on time when its current engineering release date is on or after
                    ' its actual release date, so equal dates count as on time. Otherwise the
                    ' order line object itself is added to the late list.
                    If ordInfo.OrderLineCurEngrRelDt >= ordInfo.OrderLineActEngrRelDt Then
                        _ICSRelOTOS += 1
                    Else
                        _ICSLateOrders.Add(ordInfo)
                    End If
                    'Get Audit Stats for the Mechanical Assembly.
                    Dim ictAuditStats As New scOrderAuditStats
                    ' Each per-line result is added field by field into the group total. This
                    ' includes AuditPreRM, which none of the derived properties in this file read.
                    ictAuditStats = clsEngr.rtnOrderAuditDataByLineId(ordInfo.OrderLineId, mAuditMechId, ordInfo.OrderLineActEngrRelDt)
                    _ICSMechAuditStats.SectCnt += ictAuditStats.SectCnt
                    _ICSMechAuditStats.Audited += ictAuditStats.Audited
                    _ICSMechAuditStats.AuditNPF += ictAuditStats.AuditNPF
                    _ICSMechAuditStats.AuditDefects += ictAuditStats.AuditDefects
                    _ICSMechAuditStats.AuditPreRM += ictAuditStats.AuditPreRM

                    'Get Audit Stats for the Electrical Assembly.
                    ictAuditStats = clsEngr.rtnOrderAuditDataByLineId(ordInfo.OrderLineId, mAuditElectId, ordInfo.OrderLineActEngrRelDt)
                    _ICSElectAuditStats.SectCnt += ictAuditStats.SectCnt
                    _ICSElectAuditStats.Audited += ictAuditStats.Audited
                    _ICSElectAuditStats.AuditNPF += ictAuditStats.AuditNPF
                    _ICSElectAuditStats.AuditDefects += ictAuditStats.AuditDefects
                    _ICSElectAuditStats.AuditPreRM += ictAuditStats.AuditPreRM
                ' The DCS and WWT branches repeat the ICS steps against their own counters and
                ' late lists.
                Case "DCS" 'DCS
                    _DCSSchRel += 1
                    If ordInfo.OrderLineCurEngrRelDt >= ordInfo.OrderLineActEngrRelDt Then
                        _DCSRelOTOS += 1
                    Else
                        _DCSLateOrders.Add(ordInfo)
                    End If
                    'Get Audit Stats for the Mechanical Assembly.
                    Dim dctAuditStats As New scOrderAuditStats
                    dctAuditStats = clsEngr.rtnOrderAuditDataByLineId(ordInfo.OrderLineId, mAuditMechId, ordInfo.OrderLineActEngrRelDt)
                    _DCSMechAuditStats.SectCnt += dctAuditStats.SectCnt
                    _DCSMechAuditStats.Audited += dctAuditStats.Audited
                    _DCSMechAuditStats.AuditNPF += dctAuditStats.AuditNPF
                    _DCSMechAuditStats.AuditDefects += dctAuditStats.AuditDefects
                    _DCSMechAuditStats.AuditPreRM += dctAuditStats.AuditPreRM

                    'Get Audit Stats for the Electrical Assembly.
                    dctAuditStats = clsEngr.rtnOrderAuditDataByLineId(ordInfo.OrderLineId, mAuditElectId, ordInfo.OrderLineActEngrRelDt)
                    _DCSElectAuditStats.SectCnt += dctAuditStats.SectCnt
                    _DCSElectAuditStats.Audited += dctAuditStats.Audited
                    _DCSElectAuditStats.AuditNPF += dctAuditStats.AuditNPF
                    _DCSElectAuditStats.AuditDefects += dctAuditStats.AuditDefects
                    _DCSElectAuditStats.AuditPreRM += dctAuditStats.AuditPreRM
                Case "WWT" 'WWT
                    _WWTSchRel += 1
                    If ordInfo.OrderLineCurEngrRelDt >= ordInfo.OrderLineActEngrRelDt Then
                        _WWTRelOTOS += 1
                    Else
                        _WWTLateOrders.Add(ordInfo)
                    End If
                    'Get Audit Stats for the Mechanical Assembly.
                    Dim wwtAuditStats As New scOrderAuditStats
                    wwtAuditStats = clsEngr.rtnOrderAuditDataByLineId(ordInfo.OrderLineId, mAuditMechId, ordInfo.OrderLineActEngrRelDt)
                    _WWTMechAuditStats.SectCnt += wwtAuditStats.SectCnt
                    _WWTMechAuditStats.Audited += wwtAuditStats.Audited
                    _WWTMechAuditStats.AuditNPF += wwtAuditStats.AuditNPF
                    _WWTMechAuditStats.AuditDefects += wwtAuditStats.AuditDefects
                    _WWTMechAuditStats.AuditPreRM += wwtAuditStats.AuditPreRM

                    'Get Audit Stats for the Electrical Assembly.
                    wwtAuditStats = clsEngr.rtnOrderAuditDataByLineId(ordInfo.OrderLineId, mAuditElectId, ordInfo.OrderLineActEngrRelDt)
                    _WWTElectAuditStats.SectCnt += wwtAuditStats.SectCnt
                    _WWTElectAuditStats.Audited += wwtAuditStats.Audited
                    _WWTElectAuditStats.AuditNPF += wwtAuditStats.AuditNPF
                    _WWTElectAuditStats.AuditDefects += wwtAuditStats.AuditDefects
                    _WWTElectAuditStats.AuditPreRM += wwtAuditStats.AuditPreRM
                ' Lines whose group is not ICS, DCS or WWT are skipped. They count toward no
                ' scheduled total, late list or audit total.
                Case Else

            End Select

        Next
        clsEngr = Nothing
    End Sub


End Class

''' <summary>
''' Counter record for one set of audit results. CalStats uses it both for a single line's lookup
''' result and, through its += updates, as a group's running total.
''' </summary>
Public Class scOrderAuditStats
    Private _SectCnt As Int16
    Private _Audited As Int16
    Private _AuditPreRM As Int16
    Private _AuditNPF As Int16
    Private _AuditDefects As Int16

    Public Sub New()
        _SectCnt = 0
        _Audited = 0
        _AuditPreRM = 0
        _AuditNPF = 0
        _AuditDefects = 0
    End Sub

    Public Property SectCnt() As Int16
        Get
            Return _SectCnt
        End Get
        Set(ByVal value As Int16)
            _SectCnt = value
        End Set
    End Property

    Public Property Audited() As Int16
        Get
            Return _Audited
        End Get
        Set(ByVal value As Int16)
            _Audited = value
        End Set
    End Property

    Public Property AuditPreRM() As Int16
        Get
            Return _AuditPreRM
        End Get
        Set(ByVal value As Int16)
            _AuditPreRM = value
        End Set
    End Property

    Public Property AuditNPF() As Int16
        Get
            Return _AuditNPF
        End Get
        Set(ByVal value As Int16)
            _AuditNPF = value
        End Set
    End Property

    Public Property AuditDefects() As Int16
        Get
            Return _AuditDefects
        End Get
        Set(ByVal value As Int16)
            _AuditDefects = value
        End Set
    End Property

    ''' <summary>
    ''' Audited sections as a percent of all sections: 3 of 4 gives 75. Returns 0 if either count is
    ''' 0, which also avoids dividing by zero.
    ''' </summary>
    Public ReadOnly Property PctAudited As Decimal
        Get
            If _Audited > 0 And _SectCnt > 0 Then
                Return CType(((_Audited / _SectCnt) * 100), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' AuditNPF as a percent of audited sections. A zero numerator returns 0, the same value the
    ''' division would give.
    ''' </summary>
    Public ReadOnly Property FPY As Decimal
        Get
            If _AuditNPF > 0 And _Audited > 0 Then
                Return CType(((_AuditNPF / _Audited) * 100), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Defects per audited section, not scaled by 100: 5 defects over 2 audited gives 2.5.
    ''' </summary>
    Public ReadOnly Property DPU As Decimal
        Get
            If _AuditDefects > 0 And _Audited > 0 Then
                Return CType(((_AuditDefects / _Audited)), Decimal)
            Else
                Return 0
            End If
        End Get
    End Property
End Class
