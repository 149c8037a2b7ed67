''' <summary>
''' Holds order-line data in memory as property bags, with almost no logic beyond storing what
''' callers assign. scOrderLinesExt is the largest: it gathers amounts, many date fields in
''' original, current and actual sets, several scAssociateData objects, and two lists of
''' scOrderLineComment and scOrderLineStat records, which it can read by position. The other classes
''' (FAS extension, build-request detail, comment, follow-up type, status and section) hold no
''' references to each other. They share only integer id fields with matching names, such as
''' OrderLineId, OrdFASExtId and OrdSectsId. Only a few read-only properties derive values:
''' associate names, a formatted due date and one day difference.
''' </summary>
Public Class scOrderLinesExt
    ' ************************************************************************************************
    ' Order Line One to One Information
    ' ************************************************************************************************
    Private _OrderLineExtId As Integer = 0
    ''' <summary>
    ''' The same OrderLineId field appears on the FAS extension, comment and status classes;
    ''' matching values is the only link between those objects and this one.
    ''' </summary>
    Private _OrderLineId As Integer = 0
    ''' <summary>
    ''' Every String field starts as an empty string, so its getter never returns Nothing unless a
    ''' caller assigns Nothing through the setter.
    ''' </summary>
    Private _OrderLineSER As String = ""
    ''' <summary>
    ''' Book and net amounts are stored as given; nothing in the class relates one to the other or
    ''' rejects negative values.
    ''' </summary>
    Private _OrderLineBook As Decimal = 0
    Private _OrderLineNet As Decimal = 0
    ' ************************************************************************************************
    ' Dates 
    ' ************************************************************************************************
    Private _OrderLineOrgTargetDt As Date = "01/01/1901"
    ''' <summary>
    ''' This and every other Date field in the file starts at the same 1901 literal, converted to
    ''' Date when the object is built. An untouched date therefore reads back as that value, and the
    ''' difference between two untouched dates is zero days.
    ''' </summary>
    Private _OrderLineCurTargetDt As Date = "01/01/1901"
    Private _OrderLineOrgShipDt As Date = "01/01/1901"
    Private _OrderLineOrgAssyStDt As Date = "01/01/1901"
    Private _OrderLineCurAssyStDt As Date = "01/01/1901"
    Private _OrderLineActAssyStDt As Date = "01/01/1901"
    Private _OrderLineOrgEngrRelDt As Date = "01/01/1901"
    Private _OrderLineCurEngrRelDt As Date = "01/01/1901"
    Private _OrderLineActEngrRelDt As Date = "01/01/1901"
    Private _OrderLineNB4Dt As Date = "01/01/1901"
    Private _OrderLineMechClpx As String = ""
    Private _OrderLineElecClpx As String = ""
    Private _OrderLineEngrGrp As String = ""
    ''' <summary>
    ''' Each associate field gets its own new scAssociateData when the object is constructed, so the
    ''' name getters have an object to read from until a setter replaces it.
    ''' </summary>
    Private _OrderLineOE As New scAssociateData
    Private _OrderLineME As New scAssociateData
    ''' <summary>
    ''' This Long is only stored and returned; no property here computes it from the complexity or
    ''' hours fields.
    ''' </summary>
    Private _OrderLineEngComposite As Long = 0
    ' ************************************************************************************************
    ' List of Comment per Order Line
    ' ************************************************************************************************
    Private _OrderComments As List(Of scOrderLineComment)
    ''' <summary>
    ''' Unlike the associate fields, both lists start as Nothing. OrderComments and OrderStatus
    ''' return Nothing until a list is assigned, and GetComment and GetStatus check for that case.
    ''' </summary>
    Private _OrderStatus As List(Of scOrderLineStat)
    Private _OrderLinePeltCode As String = ""
    ''' <summary>
    ''' The remaining dates come in threes sharing a stem with Org, Cur and Act prefixes. Nothing
    ''' here requires one date of a set to fall before or after another.
    ''' </summary>
    Private _OrderLineOrgCustRelDt As Date = "01/01/1901"
    Private _OrderLineCurCustRelDt As Date = "01/01/1901"
    Private _OrderLineActCustRelDt As Date = "01/01/1901"
    Private _OrderLineOrgMechDDDt As Date = "01/01/1901"
    Private _OrderLineCurMechDDDt As Date = "01/01/1901"
    Private _OrderLineActMechDDDt As Date = "01/01/1901"
    Private _OrderLineOrgAECompDt As Date = "01/01/1901"
    Private _OrderLineCurAECompDt As Date = "01/01/1901"
    Private _OrderLineActAECompDt As Date = "01/01/1901"
    Private _OrderLineOrgEECompDt As Date = "01/01/1901"
    Private _OrderLineCurEECompDt As Date = "01/01/1901"
    Private _OrderLineActEECompDt As Date = "01/01/1901"
    Private _OrderLineOrgAppElecDt As Date = "01/01/1901"
    Private _OrderLineCurAppElecDt As Date = "01/01/1901"
    Private _OrderLineActAppElecDt As Date = "01/01/1901"
    Private _OrderLineOrgAppSentDt As Date = "01/01/1901"
    Private _OrderLineCurAppSentDt As Date = "01/01/1901"
    Private _OrderLineActAppSentDt As Date = "01/01/1901"
    ''' <summary>
    ''' These three associates follow the OE and ME pattern: a settable object plus a read-only
    ''' property that returns its AssocName.
    ''' </summary>
    Private _OrderLineAE As New scAssociateData
    Private _OrderLineDM As New scAssociateData
    Private _OrderLineCSR As New scAssociateData
    Private _OrderLineCplxA As String = ""
    Private _OrderLineCplxB As String = ""
    Private _OrderLineCplxC As String = ""
    ''' <summary>
    ''' The hour counts are whole numbers with no upper or lower bound checked, and nothing in the
    ''' class adds them together.
    ''' </summary>
    Private _OrderLineAEHrs As Integer = 0
    Private _OrderLineMDHrs As Integer = 0
    Private _OrderLineEDHrs As Integer = 0
    Private _OrderLineCOTPP As String = ""

    ''' <summary>
    ''' Setters throughout the file store the value unchanged with no validation; the id fields
    ''' start at 0 until a caller assigns one.
    ''' </summary>
    Public Property OrderLineExtId As Integer
        Get
            Return _OrderLineExtId
        End Get
        Set(value As Integer)
            _OrderLineExtId = value
        End Set
    End Property

    Public Property OrderLineId As Integer
        Get
            Return _OrderLineId
        End Get
        Set(value As Integer)
            _OrderLineId = value
        End Set
    End Property

    Public Property OrderLineSER As String
        Get
            Return _OrderLineSER
        End Get
        Set(value As String)
            _OrderLineSER = value
        End Set
    End Property

    Public Property OrderLineBook As Decimal
        Get
            Return _OrderLineBook
        End Get
        Set(value As Decimal)
            _OrderLineBook = value
        End Set
    End Property

    Public Property OrderLineNet As Decimal
        Get
            Return _OrderLineNet
        End Get
        Set(value As Decimal)
            _OrderLineNet = value
        End Set
    End Property

    ''' <summary>
    ''' The target date has only original and current values, with no actual counterpart as the
    ''' release, assembly and approval sets have.
    ''' </summary>
    Public Property OrderLineOrgTargetDt As Date
        Get
            Return _OrderLineOrgTargetDt
        End Get
        Set(value As Date)
            _OrderLineOrgTargetDt = value
        End Set
    End Property

    Public Property OrderLineCurTargetDt As Date
        Get
            Return _OrderLineCurTargetDt
        End Get
        Set(value As Date)
            _OrderLineCurTargetDt = value
        End Set
    End Property
    ''' <summary>
    ''' The ship date exists only in its original form here; there is no current or actual ship date
    ''' field.
    ''' </summary>
    Public Property OrderLineOrgShipDt As Date
        Get
            Return _OrderLineOrgShipDt
        End Get
        Set(value As Date)
            _OrderLineOrgShipDt = value
        End Set
    End Property

    Public Property OrderLineOrgAssyStDt As Date
        Get
            Return _OrderLineOrgAssyStDt
        End Get
        Set(value As Date)
            _OrderLineOrgAssyStDt = value
        End Set
    End Property

    Public Property OrderLineCurAssyStDt As Date
        Get
            Return _OrderLineCurAssyStDt
        End Get
        Set(value As Date)
            _OrderLineCurAssyStDt = value
        End Set
    End Property

    Public Property OrderLineActAssyStDt As Date
        Get
            Return _OrderLineActAssyStDt
        End Get
        Set(value As Date)
            _OrderLineActAssyStDt = value
        End Set
    End Property

    Public Property OrderLineOrgEngrRelDt As Date
        Get
            Return _OrderLineOrgEngrRelDt
        End Get
        Set(value As Date)
            _OrderLineOrgEngrRelDt = value
        End Set
    End Property

    Public Property OrderLineCurEngrRelDt As Date
        Get
            Return _OrderLineCurEngrRelDt
        End Get
        Set(value As Date)
            _OrderLineCurEngrRelDt = value
        End Set
    End Property

    Public Property OrderLineActEngrRelDt As Date
        Get
            Return _OrderLineActEngrRelDt
        End Get
        Set(value As Date)
            _OrderLineActEngrRelDt = value
        End Set
    End Property

    ''' <summary>
    ''' A single date with no original, current or actual companions, stored and returned unchanged.
    ''' </summary>
    Public Property OrderLineNB4Dt As Date
        Get
            Return _OrderLineNB4Dt
        End Get
        Set(value As Date)
            _OrderLineNB4Dt = value
        End Set
    End Property

    ''' <summary>
    ''' The mechanical and electrical strings are free text; the class never parses or compares
    ''' them.
    ''' </summary>
    Public Property OrderLineMechClpx As String
        Get
            Return _OrderLineMechClpx
        End Get
        Set(value As String)
            _OrderLineMechClpx = value
        End Set
    End Property

    Public Property OrderLineElecClpx As String
        Get
            Return _OrderLineElecClpx
        End Get
        Set(value As String)
            _OrderLineElecClpx = value
        End Set
    End Property


    Public Property OrderLineEngrGrp As String
        Get
            Return _OrderLineEngrGrp
        End Get
        Set(value As String)
            _OrderLineEngrGrp = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a different associate object changes what OrderLineOEName returns from then on,
    ''' because the name is read fresh on every call.
    ''' </summary>
    Public Property OrderLineOE As scAssociateData
        Get
            Return _OrderLineOE
        End Get
        Set(value As scAssociateData)
            _OrderLineOE = value
        End Set
    End Property

    ''' <summary>
    ''' Reads AssocName from whatever object OrderLineOE holds at the moment of the call; no name is
    ''' cached.
    ''' </summary>
    ReadOnly Property OrderLineOEName As String
        Get
            Return _OrderLineOE.AssocName
        End Get
    End Property

    Public Property OrderLineME As scAssociateData
        Get
            Return _OrderLineME
        End Get
        Set(value As scAssociateData)
            _OrderLineME = value
        End Set
    End Property

    ''' <summary>
    ''' Same read-through behaviour as OrderLineOEName, applied to the ME associate.
    ''' </summary>
    ReadOnly Property OrderLineMEName As String
        Get
            Return _OrderLineME.AssocName
        End Get
    End Property

    Public Property OrderLineEngComposite As Long
        Get
            Return _OrderLineEngComposite
        End Get
        Set(value As Long)
            _OrderLineEngComposite = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; no code here derives it from other fields.
    ''' </summary>
    Public Property OrderLinePeltCode As String
        Get
            Return _OrderLinePeltCode
        End Get
        Set(value As String)
            _OrderLinePeltCode = value
        End Set
    End Property

    ''' <summary>
    ''' The setter keeps the caller's List reference rather than copying it, so comments the caller
    ''' adds or removes later show up through GetComment.
    ''' </summary>
    Public Property OrderComments As List(Of scOrderLineComment)
        Get
            Return _OrderComments
        End Get
        Set(value As List(Of scOrderLineComment))
            _OrderComments = value
        End Set
    End Property

    ''' <summary>
    ''' As the Default property, it lets a caller write ext(i) to get the text of the comment at
    ''' position i. Example: with three comments, ext(2) returns the third comment's text, while
    ''' ext(3) or ext(-1) returns an empty string.
    ''' </summary>
    Default ReadOnly Property GetComment(ByVal Index As Integer) As String
        Get
            ' An unassigned list yields an empty string rather than an exception.
            If Not _OrderComments Is Nothing Then
                ' Both bounds are checked, so any index outside 0 to Count minus 1 falls through
                ' to the empty-string result. For an empty list, every index gives an empty
                ' string.
                If Index >= 0 And Index < _OrderComments.Count Then
                    Return _OrderComments(Index).OrderLineComment
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Like OrderComments, the setter keeps the caller's list reference, so GetStatus sees later
    ''' changes to that list.
    ''' </summary>
    Public Property OrderStatus As List(Of scOrderLineStat)
        Get
            Return _OrderStatus
        End Get
        Set(value As List(Of scOrderLineStat))
            _OrderStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Works exactly like GetComment but for statuses; a class can have only one Default property,
    ''' so this one must be called by name.
    ''' </summary>
    ReadOnly Property GetStatus(ByVal Index As Integer) As String
        Get
            If Not _OrderStatus Is Nothing Then
                If Index >= 0 And Index < _OrderStatus.Count Then
                    ' Only the status text is returned; callers needing the dates, section id or
                    ' follow-up fields must go through OrderStatus.
                    Return _OrderStatus(Index).OrderLineStatus
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        End Get
    End Property
    ReadOnly Property EngrRelCurVSEngrRelAct As Integer
        ' ************************************************************************************************
        ' Miscellaneous calculated properties
        ' ************************************************************************************************
        ' Eng Rel Current Target Date Better then Actuals
        Get
            ' Subtracting the current release date from the actual one gives a TimeSpan. Its
            ' TotalDays is formatted to one decimal as a string, and that string is converted to
            ' Integer on return. Example: actual five days after current gives 5.0, so "5.0" and
            ' then 5. Actual three days before current gives -3. When both dates still hold the
            ' initial value, the result is 0.
            Return FormatNumber((_OrderLineActEngrRelDt - _OrderLineCurEngrRelDt).TotalDays, 1)
        End Get
    End Property
    ''' <summary>
    ''' Customer release set: original, current and actual dates, each stored independently.
    ''' </summary>
    Public Property OrderLineOrgCustRelDt As Date
        Get
            Return _OrderLineOrgCustRelDt
        End Get
        Set(value As Date)
            _OrderLineOrgCustRelDt = value
        End Set
    End Property
    Public Property OrderLineCurCustRelDt As Date
        Get
            Return _OrderLineCurCustRelDt
        End Get
        Set(value As Date)
            _OrderLineCurCustRelDt = value
        End Set
    End Property
    Public Property OrderLineActCustRelDt As Date
        Get
            Return _OrderLineActCustRelDt
        End Get
        Set(value As Date)
            _OrderLineActCustRelDt = value
        End Set
    End Property
    ''' <summary>
    ''' Same three-way date pattern for the MechDD stem.
    ''' </summary>
    Public Property OrderLineOrgMechDDDt As Date
        Get
            Return _OrderLineOrgMechDDDt
        End Get
        Set(value As Date)
            _OrderLineOrgMechDDDt = value
        End Set
    End Property
    Public Property OrderLineCurMechDDDt As Date
        Get
            Return _OrderLineCurMechDDDt
        End Get
        Set(value As Date)
            _OrderLineCurMechDDDt = value
        End Set
    End Property
    Public Property OrderLineActMechDDDt As Date
        Get
            Return _OrderLineActMechDDDt
        End Get
        Set(value As Date)
            _OrderLineActMechDDDt = value
        End Set
    End Property
    ''' <summary>
    ''' Same three-way date pattern for the AEComp stem; the AE associate field below is not
    ''' consulted by these dates.
    ''' </summary>
    Public Property OrderLineOrgAECompDt As Date
        Get
            Return _OrderLineOrgAECompDt
        End Get
        Set(value As Date)
            _OrderLineOrgAECompDt = value
        End Set
    End Property
    Public Property OrderLineCurAECompDt As Date
        Get
            Return _OrderLineCurAECompDt
        End Get
        Set(value As Date)
            _OrderLineCurAECompDt = value
        End Set
    End Property
    Public Property OrderLineActAECompDt As Date
        Get
            Return _OrderLineActAECompDt
        End Get
        Set(value As Date)
            _OrderLineActAECompDt = value
        End Set
    End Property
    ''' <summary>
    ''' Same three-way date pattern for the EEComp stem.
    ''' </summary>
    Public Property OrderLineOrgEECompDt As Date
        Get
            Return _OrderLineOrgEECompDt
        End Get
        Set(value As Date)
            _OrderLineOrgEECompDt = value
        End Set
    End Property
    Public Property OrderLineCurEECompDt As Date
        Get
            Return _OrderLineCurEECompDt
        End Get
        Set(value As Date)
            _OrderLineCurEECompDt = value
        End Set
    End Property
    Public Property OrderLineActEECompDt As Date
        Get
            Return _OrderLineActEECompDt
        End Get
        Set(value As Date)
            _OrderLineActEECompDt = value
        End Set
    End Property
    ''' <summary>
    ''' Same three-way date pattern for the AppElec stem.
    ''' </summary>
    Public Property OrderLineOrgAppElecDt As Date
        Get
            Return _OrderLineOrgAppElecDt
        End Get
        Set(value As Date)
            _OrderLineOrgAppElecDt = value
        End Set
    End Property
    Public Property OrderLineCurAppElecDt As Date
        Get
            Return _OrderLineCurAppElecDt
        End Get
        Set(value As Date)
            _OrderLineCurAppElecDt = value
        End Set
    End Property
    Public Property OrderLineActAppElecDt As Date
        Get
            Return _OrderLineActAppElecDt
        End Get
        Set(value As Date)
            _OrderLineActAppElecDt = value
        End Set
    End Property
    ''' <summary>
    ''' Same three-way date pattern for the AppSent stem.
    ''' </summary>
    Public Property OrderLineOrgAppSentDt As Date
        Get
            Return _OrderLineOrgAppSentDt
        End Get
        Set(value As Date)
            _OrderLineOrgAppSentDt = value
        End Set
    End Property
    Public Property OrderLineCurAppSentDt As Date
        Get
            Return _OrderLineCurAppSentDt
        End Get
        Set(value As Date)
            _OrderLineCurAppSentDt = value
        End Set
    End Property
    Public Property OrderLineActAppSentDt As Date
        Get
            Return _OrderLineActAppSentDt
        End Get
        Set(value As Date)
            _OrderLineActAppSentDt = value
        End Set
    End Property
    ''' <summary>
    ''' Replacing this object changes the result of OrderLineAEName, which reads the name on each
    ''' call.
    ''' </summary>
    Public Property OrderLineAE As scAssociateData
        Get
            Return _OrderLineAE
        End Get
        Set(value As scAssociateData)
            _OrderLineAE = value
        End Set
    End Property
    Public Property OrderLineDM As scAssociateData
        Get
            Return _OrderLineDM
        End Get
        Set(value As scAssociateData)
            _OrderLineDM = value
        End Set
    End Property
    ' ************************************************************************************************
    ' Miscellaneous Properties for Order Line Extended Screen
    ' ************************************************************************************************

    Public Property OrderLineCSR As scAssociateData
        Get
            Return _OrderLineCSR
        End Get
        Set(value As scAssociateData)
            _OrderLineCSR = value
        End Set
    End Property

    ''' <summary>
    ''' Each of these three name getters reads AssocName from the matching associate object at call
    ''' time, in the same way as OrderLineOEName.
    ''' </summary>
    ReadOnly Property OrderLineAEName As String
        Get
            Return _OrderLineAE.AssocName
        End Get
    End Property

    ReadOnly Property OrderLineDMName As String
        Get
            Return _OrderLineDM.AssocName
        End Get
    End Property

    ReadOnly Property OrderLineCSRName As String
        Get
            Return _OrderLineCSR.AssocName
        End Get
    End Property

    ''' <summary>
    ''' The three complexity strings are stored separately from MechClpx and ElecClpx; nothing keeps
    ''' them in agreement.
    ''' </summary>
    Public Property OrderLineCplxA As String
        Get
            Return _OrderLineCplxA
        End Get
        Set(value As String)
            _OrderLineCplxA = value
        End Set
    End Property

    Public Property OrderLineCplxB As String
        Get
            Return _OrderLineCplxB
        End Get
        Set(value As String)
            _OrderLineCplxB = value
        End Set
    End Property

    Public Property OrderLineCplxC As String
        Get
            Return _OrderLineCplxC
        End Get
        Set(value As String)
            _OrderLineCplxC = value
        End Set
    End Property

    ''' <summary>
    ''' AE, MD and ED hours are independent Integers with no derived total.
    ''' </summary>
    Public Property OrderLineAEHrs As Integer
        Get
            Return _OrderLineAEHrs
        End Get
        Set(value As Integer)
            _OrderLineAEHrs = value
        End Set
    End Property

    Public Property OrderLineMDHrs As Integer
        Get
            Return _OrderLineMDHrs
        End Get
        Set(value As Integer)
            _OrderLineMDHrs = value
        End Set
    End Property

    Public Property OrderLineEDHrs As Integer
        Get
            Return _OrderLineEDHrs
        End Get
        Set(value As Integer)
            _OrderLineEDHrs = value
        End Set
    End Property

    ''' <summary>
    ''' Plain string, stored and returned unchanged.
    ''' </summary>
    Public Property OrderLineCOTPP As String
        Get
            Return _OrderLineCOTPP
        End Get
        Set(value As String)
            _OrderLineCOTPP = value
        End Set
    End Property
End Class

''' <summary>
''' Per-line FAS data, kept as its own object and tied to an order line only by the OrderLineId
''' value. OrdFASExtId is the id that scOrdFASExtDtl records carry to point back at one of these.
''' </summary>
Public Class scOrdFASExt
    ' *************************************************************************
    ' Extra Fields per Order Line FAS Data
    ' *************************************************************************
    Private _OrdFASExtId As Integer = 0
    ''' <summary>
    ''' Matches scOrderLinesExt.OrderLineId by value; no object reference is held.
    ''' </summary>
    Private _OrderLineId As Integer = 0
    Private _FASOrdNbr As String = ""
    Private _FASAsmblLn As String = ""
    Private _FASWorkCtr As String = ""
    ''' <summary>
    ''' Ordered, unfilled and completed quantities are set independently. The class keeps no rule
    ''' among them; for example, an ordered quantity of 10 with 4 complete can still carry any
    ''' unfilled figure.
    ''' </summary>
    Private _FASOrdQty As Integer = 0
    Private _FASUnfilledQty As Integer = 0
    Private _FASCmplQty As Integer = 0
    ''' <summary>
    ''' Starts at the same 1901 literal as the other dates, which FASDueDtShort will then show until
    ''' a real date is assigned.
    ''' </summary>
    Private _FASDueDt As Date = "01/01/1901"
    Private _FASPrgrsPnt As Integer = 0
    Private _OrdCatlgNbr As String = ""
    Private _OrdMfgPartNbr As String = ""
    Private _OrdCdDesc As String = ""
    Private _OrdProdLn As String = ""
    ''' <summary>
    ''' Build time is a whole number of seconds; there is no conversion to minutes or hours here.
    ''' </summary>
    Private _OrdBldTimeSec As Integer = 0

    Public Property OrdFASExtId As Integer
        Get
            Return _OrdFASExtId
        End Get
        Set(value As Integer)
            _OrdFASExtId = value
        End Set
    End Property

    Public Property OrderLineId As Integer
        Get
            Return _OrderLineId
        End Get
        Set(value As Integer)
            _OrderLineId = value
        End Set
    End Property

    Public Property FASOrdNbr As String
        Get
            Return _FASOrdNbr
        End Get
        Set(value As String)
            _FASOrdNbr = value
        End Set
    End Property

    Public Property FASAsmblLn As String
        Get
            Return _FASAsmblLn
        End Get
        Set(value As String)
            _FASAsmblLn = value
        End Set
    End Property

    Public Property FASWorkCtr As String
        Get
            Return _FASWorkCtr
        End Get
        Set(value As String)
            _FASWorkCtr = value
        End Set
    End Property

    Public Property FASOrdQty As Integer
        Get
            Return _FASOrdQty
        End Get
        Set(value As Integer)
            _FASOrdQty = value
        End Set
    End Property

    Public Property FASUnfilledQty As Integer
        Get
            Return _FASUnfilledQty
        End Get
        Set(value As Integer)
            _FASUnfilledQty = value
        End Set
    End Property

    Public Property FASCmplQty As Integer
        Get
            Return _FASCmplQty
        End Get
        Set(value As Integer)
            _FASCmplQty = value
        End Set
    End Property

    Public Property FASDueDt As Date
        Get
            Return _FASDueDt
        End Get
        Set(value As Date)
            _FASDueDt = value
        End Set
    End Property
    ReadOnly Property FASDueDtShort As String
        Get
            ' MM and dd pad the month and day to two digits and yyyy gives four year digits. The
            ' slash is a custom-format date separator, so it comes out as the current culture's
            ' separator.
            Return Format(_FASDueDt, "MM/dd/yyyy")
        End Get
    End Property
    ''' <summary>
    ''' Integer progress value stored as given, with no range checked.
    ''' </summary>
    Public Property FASPrgrsPnt As Integer
        Get
            Return _FASPrgrsPnt
        End Get
        Set(value As Integer)
            _FASPrgrsPnt = value
        End Set
    End Property

    ''' <summary>
    ''' The catalog, part number, description and product line strings are plain text with no
    ''' lookups performed.
    ''' </summary>
    Public Property OrdCatlgNbr As String
        Get
            Return _OrdCatlgNbr
        End Get
        Set(value As String)
            _OrdCatlgNbr = value
        End Set
    End Property

    Public Property OrdMfgPartNbr As String
        Get
            Return _OrdMfgPartNbr
        End Get
        Set(value As String)
            _OrdMfgPartNbr = value
        End Set
    End Property

    Public Property OrdCdDesc As String
        Get
            Return _OrdCdDesc
        End Get
        Set(value As String)
            _OrdCdDesc = value
        End Set
    End Property

    Public Property OrdProdLn As String
        Get
            Return _OrdProdLn
        End Get
        Set(value As String)
            _OrdProdLn = value
        End Set
    End Property

    Public Property OrdBldTimeSec As Integer
        Get
            Return _OrdBldTimeSec
        End Get
        Set(value As Integer)
            _OrdBldTimeSec = value
        End Set
    End Property
End Class

''' <summary>
''' One build-request detail row. OrdFASExtId points back to a scOrdFASExt and OrdSectsId to a
''' scOrdSectionsInfo, both by value only, so one FAS extension can have many of these rows.
''' </summary>
Public Class scOrdFASExtDtl
    ' *************************************************************************
    ' Extra Fields per Order Line Building Request
    ' *************************************************************************

    Private _OrdFASExtDtlId As Integer = 0
    Private _OrdFASExtId As Integer = 0
    ''' <summary>
    ''' Defaults to False. The requested and required dates are stored whether or not this flag is
    ''' set.
    ''' </summary>
    Private _OrdBldRequest As Boolean = False
    ''' <summary>
    ''' Requested and required dates are independent; nothing checks that one precedes the other.
    ''' </summary>
    Private _OrdBldRequestedDt As Date = "01/01/1901"
    Private _OrdBldRequiredDt As Date = "01/01/1901"
    ''' <summary>
    ''' Integer shipment split number, stored as given.
    ''' </summary>
    Private _OrdBldReqShipSpt As Integer = 0
    ''' <summary>
    ''' Same id name as scOrdSectionsInfo.OrdSectsId and scOrderLineStat.OrdSectsId; equal values
    ''' are the only link.
    ''' </summary>
    Private _OrdSectsId As Integer = 0
    ''' <summary>
    ''' Section quantity for the request, with no check against the FAS quantities.
    ''' </summary>
    Private _OrdBldReqSectQty As Integer = 0

    Public Property OrdFASExtDtlId As Integer
        Get
            Return _OrdFASExtDtlId
        End Get
        Set(value As Integer)
            _OrdFASExtDtlId = value
        End Set
    End Property


    Public Property OrdFASExtId As Integer
        Get
            Return _OrdFASExtId
        End Get
        Set(value As Integer)
            _OrdFASExtId = value
        End Set
    End Property

    Public Property OrdBldRequest As Boolean
        Get
            Return _OrdBldRequest
        End Get
        Set(value As Boolean)
            _OrdBldRequest = value
        End Set
    End Property

    Public Property OrdBldRequestedDt As Date
        Get
            Return _OrdBldRequestedDt
        End Get
        Set(value As Date)
            _OrdBldRequestedDt = value
        End Set
    End Property

    Public Property OrdBldRequiredDt As Date
        Get
            Return _OrdBldRequiredDt
        End Get
        Set(value As Date)
            _OrdBldRequiredDt = value
        End Set
    End Property

    Public Property OrdBldReqShipSpt As Integer
        Get
            Return _OrdBldReqShipSpt
        End Get
        Set(value As Integer)
            _OrdBldReqShipSpt = value
        End Set
    End Property

    Public Property OrdSectsId As Integer
        Get
            Return _OrdSectsId
        End Get
        Set(value As Integer)
            _OrdSectsId = value
        End Set
    End Property


    Public Property OrdBldReqSectQty As Integer
        Get
            Return _OrdBldReqSectQty
        End Get
        Set(value As Integer)
            _OrdBldReqSectQty = value
        End Set
    End Property
End Class

''' <summary>
''' One comment on an order line. scOrderLinesExt holds lists of these, and its Default indexer
''' returns their OrderLineComment text.
''' </summary>
Public Class scOrderLineComment
    Private _OrderLineCmtId As Integer = 0
    Private _OrderLineId As Integer = 0
    ''' <summary>
    ''' This text is what scOrderLinesExt.GetComment returns for the comment's position in the list.
    ''' </summary>
    Private _OrderLineComment As String = ""
    Private _OrderLineCmtUpdDt As Date = "01/01/1901"
    ''' <summary>
    ''' The follow-up flag, date, type id and associate id are stored separately; setting the flag
    ''' does not fill the date or the ids.
    ''' </summary>
    Private _OrderLineCmtFwUpFlag As Boolean = False
    Private _OrderLineCmtFwUpDt As Date = "01/01/1901"
    ''' <summary>
    ''' The follow-up type, follow-up associate and updating associate ids start at 1, unlike the
    ''' record ids above, which start at 0.
    ''' </summary>
    Private _OrderLineCmtFwUpTypeId As Integer = 1
    Private _OrderLineCmtFwUpAssocId As Integer = 1
    Private _OrderLineUpdAssocId As Integer = 1

    Public Property OrderLineCmtId As Integer
        Get
            Return _OrderLineCmtId
        End Get
        Set(value As Integer)
            _OrderLineCmtId = value
        End Set
    End Property

    Public Property OrderLineId As Integer
        Get
            Return _OrderLineId
        End Get
        Set(value As Integer)
            _OrderLineId = value
        End Set
    End Property

    Public Property OrderLineComment As String
        Get
            Return _OrderLineComment
        End Get
        Set(value As String)
            _OrderLineComment = value
        End Set
    End Property

    Public Property OrderLineCmtUpdDt As Date
        Get
            Return _OrderLineCmtUpdDt
        End Get
        Set(value As Date)
            _OrderLineCmtUpdDt = value
        End Set
    End Property

    Public Property OrderLineCmtFwUpFlag As Boolean
        Get
            Return _OrderLineCmtFwUpFlag
        End Get
        Set(value As Boolean)
            _OrderLineCmtFwUpFlag = value
        End Set
    End Property

    Public Property OrderLineCmtFwUpDt As Date
        Get
            Return _OrderLineCmtFwUpDt
        End Get
        Set(value As Date)
            _OrderLineCmtFwUpDt = value
        End Set
    End Property

    Public Property OrderLineCmtFwUpTypeId As Integer
        Get
            Return _OrderLineCmtFwUpTypeId
        End Get
        Set(value As Integer)
            _OrderLineCmtFwUpTypeId = value
        End Set
    End Property

    Public Property OrderLineCmtFwUpAssocId As Integer
        Get
            Return _OrderLineCmtFwUpAssocId
        End Get
        Set(value As Integer)
            _OrderLineCmtFwUpAssocId = value
        End Set
    End Property

    Public Property OrderLineUpdAssocId As Integer
        Get
            Return _OrderLineUpdAssocId
        End Get
        Set(value As Integer)
            _OrderLineUpdAssocId = value
        End Set
    End Property
End Class

''' <summary>
''' One follow-up type definition with an id, a numeric type, an abbreviation, a name and an active
''' flag. Nothing in this file looks these up from a comment or status.
''' </summary>
Public Class scOrderFollowUpType
    Private _OrderFwUpId As Integer = 0
    Private _OrderFwUpType As Integer = 0
    Private _OrderFwUpAbbrv As String = ""
    Private _OrderFwUpName As String = ""
    ''' <summary>
    ''' New types start inactive until a caller sets the flag.
    ''' </summary>
    Private _OrderFwUpActive As Boolean = False
    ''' <summary>
    ''' Starts at 1, like the associate ids on scOrderLineComment.
    ''' </summary>
    Private _OrderFwUpAssocId As Integer = 1

    Public Property OrderFwUpId As Integer
        Get
            Return _OrderFwUpId
        End Get
        Set(value As Integer)
            _OrderFwUpId = value
        End Set
    End Property
    Public Property OrderFwUpType As Integer
        Get
            Return _OrderFwUpType
        End Get
        Set(value As Integer)
            _OrderFwUpType = value
        End Set
    End Property
    Public Property OrderFwUpAbbrv As String
        Get
            Return _OrderFwUpAbbrv
        End Get
        Set(value As String)
            _OrderFwUpAbbrv = value
        End Set
    End Property
    Public Property OrderFwUpName As String
        Get
            Return _OrderFwUpName
        End Get
        Set(value As String)
            _OrderFwUpName = value
        End Set
    End Property
    Public Property OrderFwUpActive As Boolean
        Get
            Return _OrderFwUpActive
        End Get
        Set(value As Boolean)
            _OrderFwUpActive = value
        End Set
    End Property
    Public Property OrderFwUpAssocId As Integer
        Get
            Return _OrderFwUpAssocId
        End Get
        Set(value As Integer)
            _OrderFwUpAssocId = value
        End Set
    End Property
End Class

''' <summary>
''' One status entry on an order line. scOrderLinesExt holds lists of these, and GetStatus returns
''' their OrderLineStatus text by position.
''' </summary>
Public Class scOrderLineStat

    Private _OrderLineStatId As Integer = 0
    Private _OrderLineId As Integer = 0
    ''' <summary>
    ''' Carries a section id as well as the line id, so a status can also name a section by value.
    ''' </summary>
    Private _OrdSectsId As Integer = 0
    ''' <summary>
    ''' The field differs in case from the property name; the property returns it unchanged.
    ''' </summary>
    Private _OrderLinestatus As String = ""
    Private _OrderLineStatUpdDt As Date = "01/01/1901"
    Private _OrderLineStatFwUpFlag As Boolean = False
    Private _OrderLineStatFwUpDt As Date = "01/01/1901"
    ''' <summary>
    ''' The follow-up and updating associate ids here start at 0, whereas the matching fields on
    ''' scOrderLineComment start at 1.
    ''' </summary>
    Private _OrderLineStatFwUpTypeId As Integer = 0
    Private _OrderLineStatFwUpAssocId As Integer = 0
    Private _OrderLineUpdAssocId As Integer = 0

    Public Property OrderLineStatId As Integer
        Get
            Return _OrderLineStatId
        End Get
        Set(value As Integer)
            _OrderLineStatId = value
        End Set
    End Property

    Public Property OrderLineId As Integer
        Get
            Return _OrderLineId
        End Get
        Set(value As Integer)
            _OrderLineId = value
        End Set
    End Property
    Public Property OrdSectsId As Integer
        Get
            Return _OrdSectsId
        End Get
        Set(value As Integer)
            _OrdSectsId = value
        End Set
    End Property

    Public Property OrderLineStatus As String
        Get
            Return _OrderLinestatus
        End Get
        Set(value As String)
            _OrderLinestatus = value
        End Set
    End Property

    Public Property OrderLineStatUpdDt As Date
        Get
            Return _OrderLineStatUpdDt
        End Get
        Set(value As Date)
            _OrderLineStatUpdDt = value
        End Set
    End Property

    Public Property OrderLineStatFwUpFlag As Boolean
        Get
            Return _OrderLineStatFwUpFlag
        End Get
        Set(value As Boolean)
            _OrderLineStatFwUpFlag = value
        End Set
    End Property

    Public Property OrderLineStatFwUpDt As Date
        Get
            Return _OrderLineStatFwUpDt
        End Get
        Set(value As Date)
            _OrderLineStatFwUpDt = value
        End Set
    End Property
    Public Property OrderLineStatFwUpTypeId As Integer
        Get
            Return _OrderLineStatFwUpTypeId
        End Get
        Set(value As Integer)
            _OrderLineStatFwUpTypeId = value
        End Set
    End Property
    Public Property OrderLineStatFwUpAssocId As Integer
        Get
            Return _OrderLineStatFwUpAssocId
        End Get
        Set(value As Integer)
            _OrderLineStatFwUpAssocId = value
        End Set
    End Property

    Public Property OrderLineUpdAssocId As Integer
        Get
            Return _OrderLineUpdAssocId
        End Get
        Set(value As Integer)
            _OrderLineUpdAssocId = value
        End Set
    End Property

End Class

''' <summary>
''' Section data keyed by OrdSectsId, the value that build-request details and statuses carry to
''' name a section; this class holds no reference back to them.
''' </summary>
Public Class scOrdSectionsInfo
    Private _OrdSectsId As Integer = 0
    ''' <summary>
    ''' Integer shipment split, stored as given.
    ''' </summary>
    Private _OrdShipSplt As Integer = 0
    Private _OrdSectsNum As Integer = 0
    Private _OrdSectsProdNum As String = ""
    ''' <summary>
    ''' Stored and returned unchanged; this class does not read or transform the string.
    ''' </summary>
    Private _OrdSectsCryptRt As String = ""
    ''' <summary>
    ''' Starts at the same 1901 literal as every other date in the file.
    ''' </summary>
    Private _OrdSectsRelMfg As Date = "01/01/1901"
    ''' <summary>
    ''' Current work center as plain text, with no check against the FAS work center string.
    ''' </summary>
    Private _OrdSectsCurrWorkCtr As String = ""

    Public Property OrdSectsId As Integer
        Get
            Return _OrdSectsId
        End Get
        Set(value As Integer)
            _OrdSectsId = value
        End Set
    End Property

    Public Property OrdShipSplt As Integer
        Get
            Return _OrdShipSplt
        End Get
        Set(value As Integer)
            _OrdShipSplt = value
        End Set
    End Property

    Public Property OrdSectsNum As Integer
        Get
            Return _OrdSectsNum
        End Get
        Set(value As Integer)
            _OrdSectsNum = value
        End Set
    End Property

    Public Property OrdSectsProdNum As String
        Get
            Return _OrdSectsProdNum
        End Get
        Set(value As String)
            _OrdSectsProdNum = value
        End Set
    End Property

    Public Property OrdSectsCryptRt As String
        Get
            Return _OrdSectsCryptRt
        End Get
        Set(value As String)
            _OrdSectsCryptRt = value
        End Set
    End Property

    Public Property OrdSectsRelMfg As Date
        Get
            Return _OrdSectsRelMfg
        End Get
        Set(value As Date)
            _OrdSectsRelMfg = value
        End Set
    End Property

    Public Property OrdSectsCurrWorkCtr As String
        Get
            Return _OrdSectsCurrWorkCtr
        End Get
        Set(value As String)
            _OrdSectsCurrWorkCtr = value
        End Set
    End Property

End Class
