''' <summary>
''' Holds FAS order data as get/set properties on top of scOrderData, plus scFASBldReqInfo, a
''' smaller record with only catalog and part numbers, required date, section number and section
''' quantity. Little is computed here. The short-date properties format a stored date. OrdBldReqSect
''' packs up to 32 section flags into one Integer: OrdBldSetSect turns on a section's bit and
''' OrdBldGetSect reads it back. A new instance starts with empty strings, zero numbers and 1
''' January 1901 dates. No property checks its input, and no call order is needed.
''' </summary>
Public Class scOrdFASInfo
    Inherits scOrderData

    Private _OrdFASExtId As Integer = 0
    Private _FASOrdNbr As String = ""
    Private _FASAsmblLn As String = ""

    Private _FASWorkCtr As String = ""
    Private _FASOrdQty As Integer = 0
    Private _FASUnfilledQty As Integer = 0
    Private _FASCmplQty As Integer = 0
    ''' <summary>
    ''' The string literal becomes a Date when the object is built. Day and month are both 01, so
    ''' the result is 1 January 1901 in either month-day order, and the same holds for the other
    ''' 01/01/1901 defaults.
    ''' </summary>
    Private _FASDueDt As Date = "01/01/1901"
    Private _FASPrgrsPnt As Integer = 0
    Private _OrdCatlgNbr As String = ""
    Private _OrdMfgPartNbr As String = ""
    Private _OrdCdDesc As String = ""
    Private _OrdProdLn As String = ""
    Private _OrdBuildReq As Boolean = False
    Private _OrdBldReqDt As Date = "01/01/1901"
    ''' <summary>
    ''' Bitmask of flagged sections: section n is bit n-1, so sections 1 and 3 give 1 + 4 = 5.
    ''' OrdBldSetSect can only add bits, so assigning this property directly is the only way here to
    ''' clear one.
    ''' </summary>
    Private _OrdBldReqSect As Integer = 0
    Private _OrdBldTimeSec As Integer = 0
    Private _OrdFASExtDtlId As Integer = 0
    Private _OrdBldRequest As Boolean = False
    Private _OrdBldRequestedDt As Date = "01/01/1901"
    Private _OrdBldRequiredDt As Date = "01/01/1901"
    Private _OrdBldReqShipSpt As Integer = 0
    '---Re-Using in Order GetWI form 05-11-2018
    Private _OrdSectsId As Integer = 0
    Private _OrdSectsNum As Integer = 0
    Private _OrdBldReqSectQty As Integer = 0
    Private _OrdBldCompleteDt As Date = "01/01/1901"

    Public Property OrdFASExtId() As Integer
        Get
            Return _OrdFASExtId
        End Get
        Set(ByVal Value As Integer)
            _OrdFASExtId = Value
        End Set
    End Property

    Public Property FASOrdNbr() As String
        Get
            Return _FASOrdNbr
        End Get
        Set(ByVal Value As String)
            _FASOrdNbr = Value
        End Set
    End Property

    Public Property FASAsmblLn() As String
        Get
            Return _FASAsmblLn
        End Get
        Set(ByVal Value As String)
            _FASAsmblLn = Value
        End Set
    End Property

    Public Property FASWorkCtr() As String
        Get
            Return _FASWorkCtr
        End Get
        Set(ByVal Value As String)
            _FASWorkCtr = Value
        End Set
    End Property

    Public Property FASOrdQty() As Integer
        Get
            Return _FASOrdQty
        End Get
        Set(ByVal Value As Integer)
            _FASOrdQty = Value
        End Set
    End Property

    Public Property FASUnfilledQty() As Integer
        Get
            Return _FASUnfilledQty
        End Get
        Set(ByVal Value As Integer)
            _FASUnfilledQty = Value
        End Set
    End Property

    Public Property FASCmplQty() As Integer
        Get
            Return _FASCmplQty
        End Get
        Set(ByVal Value As Integer)
            _FASCmplQty = Value
        End Set
    End Property

    Public Property FASDueDt() As DateTime
        Get
            Return _FASDueDt
        End Get
        Set(ByVal Value As DateTime)
            _FASDueDt = Value
        End Set
    End Property

    Public ReadOnly Property FASDueDtShort() As String
        Get
            ' In a .NET custom format the / stands for the current culture's date separator, so
            ' the default date prints as 01/01/1901 only where that separator is a slash.
            Return Format(_FASDueDt, "MM/dd/yyyy")
        End Get
    End Property

    Public Property FASPrgrsPnt() As Integer
        Get
            Return _FASPrgrsPnt
        End Get
        Set(ByVal Value As Integer)
            _FASPrgrsPnt = Value
        End Set
    End Property

    Public Property OrdCatlgNbr() As String
        Get
            Return _OrdCatlgNbr
        End Get
        Set(ByVal Value As String)
            _OrdCatlgNbr = Value
        End Set
    End Property

    Public Property OrdMfgPartNbr() As String
        Get
            Return _OrdMfgPartNbr
        End Get
        Set(ByVal Value As String)
            _OrdMfgPartNbr = Value
        End Set
    End Property

    Public Property OrdCdDesc() As String
        Get
            Return _OrdCdDesc
        End Get
        Set(ByVal Value As String)
            _OrdCdDesc = Value
        End Set
    End Property

    Public Property OrdProdLn() As String
        Get
            Return _OrdProdLn
        End Get
        Set(ByVal Value As String)
            _OrdProdLn = Value
        End Set
    End Property

    Public Property OrdBuildReq() As Boolean
        Get
            Return _OrdBuildReq
        End Get
        Set(ByVal Value As Boolean)
            _OrdBuildReq = Value
        End Set
    End Property

    Public Property OrdBldReqDt() As DateTime
        Get
            Return _OrdBldReqDt
        End Get
        Set(ByVal Value As DateTime)
            _OrdBldReqDt = Value
        End Set
    End Property

    Public Property OrdBldReqSect() As Integer
        Get
            Return _OrdBldReqSect
        End Get
        Set(value As Integer)
            _OrdBldReqSect = value
        End Set
    End Property

    ''' <summary>
    ''' Reports whether section SectNum is flagged, for sections 1 to 32; 0, negatives and anything
    ''' above 32 return False.
    ''' </summary>
    Public ReadOnly Property OrdBldGetSect(SectNum As Integer) As Boolean
        Get
            If SectNum > 0 And SectNum <= 32 Then
                Dim SectBit As Integer = SectNum - 1
                ' 2 ^ SectBit is a Double, so CLng turns it into a Long before the And, and the
                ' Integer mask is widened to match. Example: SectNum 3 gives mask 4; with
                ' OrdBldReqSect = 5 (binary 101) the And is 4, so True, and with 3 (binary 011) it
                ' is 0, so False. Section 32 uses 2147483648, which still matches a negative mask
                ' because widening keeps its sign bits.
                If (CLng(2 ^ SectBit) And OrdBldReqSect) <> 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Indexed write-only property that flags section SectNum; the assigned value is ignored, so
    ''' OrdBldSetSect(4) = anything sets bit 3. A section outside 1 to 32 leaves the mask unchanged
    ''' and raises no error.
    ''' </summary>
    Public WriteOnly Property OrdBldSetSect(SectNum As Integer) As Object
        Set(value As Object)
            If SectNum > 0 And SectNum <= 32 Then
                Dim SectBit As Integer = SectNum - 1
                ' 1 << SectBit is an Integer shift, so section 32 ORs in -2147483648 and the
                ' result stays in Integer range for CInt. Setting sections 1 then 3 on a zero mask
                ' gives 1, then 1 Or 4 = 5.
                _OrdBldReqSect = CInt(_OrdBldReqSect Or (1 << SectBit))
            End If

        End Set
    End Property

    Public Property OrdBldTimeSec() As Integer
        Get
            Return _OrdBldTimeSec
        End Get
        Set(ByVal Value As Integer)
            _OrdBldTimeSec = Value
        End Set
    End Property

    Public Property OrdFASExtDtlId() As Integer
        Get
            Return _OrdFASExtDtlId
        End Get
        Set(ByVal Value As Integer)
            _OrdFASExtDtlId = Value
        End Set
    End Property

    Public Property OrdBldRequest() As Boolean
        Get
            Return _OrdBldRequest
        End Get
        Set(ByVal Value As Boolean)
            _OrdBldRequest = Value
        End Set
    End Property

    Public Property OrdBldRequestedDt() As DateTime
        Get
            Return _OrdBldRequestedDt
        End Get
        Set(ByVal Value As DateTime)
            _OrdBldRequestedDt = Value
        End Set
    End Property

    Public Property OrdBldRequiredDt() As DateTime
        Get
            Return _OrdBldRequiredDt
        End Get
        Set(ByVal Value As DateTime)
            _OrdBldRequiredDt = Value
        End Set
    End Property
    Public Property OrdBldReqShipSpt() As Integer
        Get
            Return _OrdBldReqShipSpt
        End Get
        Set(ByVal Value As Integer)
            _OrdBldReqShipSpt = Value
        End Set
    End Property
    '----Order GetWI Form 05-11-2018
    Public Property OrdSectsId() As Integer
        Get
            Return _OrdSectsId
        End Get
        Set(ByVal Value As Integer)
            _OrdSectsId = Value
        End Set
    End Property
    Public Property OrdSectsNum() As Integer
        Get
            Return _OrdSectsNum
        End Get
        Set(ByVal Value As Integer)
            _OrdSectsNum = Value
        End Set
    End Property
    Public Property OrdBldReqSectQty() As Integer
        Get
            Return _OrdBldReqSectQty
        End Get
        Set(ByVal Value As Integer)
            _OrdBldReqSectQty = Value
        End Set
    End Property
    Public Property OrdBldCompleteDt() As DateTime
        Get
            Return _OrdBldCompleteDt
        End Get
        Set(ByVal Value As DateTime)
            _OrdBldCompleteDt = Value
        End Set
    End Property
End Class

''' <summary>
''' Build-requirement row whose fields share names with scOrdFASInfo members but have their own
''' storage; nothing here copies values between the two classes.
''' </summary>
Public Class scFASBldReqInfo
    Private _OrdCatlgNbr As String = ""
    Private _OrdMfgPartNbr As String = ""
    Private _OrdBldRequiredDt As Date = "01/01/1901"
    Private _OrdSectsNum As Integer = 0
    Private _OrdBldReqSectQty As Integer = 0

    Public Property OrdCatlgNbr() As String
        Get
            Return _OrdCatlgNbr
        End Get
        Set(ByVal Value As String)
            _OrdCatlgNbr = Value
        End Set
    End Property

    Public Property OrdMfgPartNbr() As String
        Get
            Return _OrdMfgPartNbr
        End Get
        Set(ByVal Value As String)
            _OrdMfgPartNbr = Value
        End Set
    End Property
    Public Property OrdBldRequiredDt() As DateTime
        Get
            Return _OrdBldRequiredDt
        End Get
        Set(ByVal Value As DateTime)
            _OrdBldRequiredDt = Value
        End Set
    End Property
    Public ReadOnly Property OrdBldRequiredDtShort() As String
        Get
            ' Same MM/dd/yyyy formatting as FASDueDtShort; an unset required date gives 01/01/1901
            ' with the culture's separator.
            Return Format(_OrdBldRequiredDt, "MM/dd/yyyy")
        End Get
    End Property
    Public Property OrdSectsNum() As Integer
        Get
            Return _OrdSectsNum
        End Get
        Set(ByVal Value As Integer)
            _OrdSectsNum = Value
        End Set
    End Property
    Public Property OrdBldReqSectQty() As Integer
        Get
            Return _OrdBldReqSectQty
        End Get
        Set(ByVal Value As Integer)
            _OrdBldReqSectQty = Value
        End Set
    End Property
End Class
