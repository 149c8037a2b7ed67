''' <summary>
''' Display row for a final-assembly order. String getters return trimmed text, while setters store
''' the value as given.
''' </summary>
Public Class scOrdFASExtGrid01
  Inherits scOrderData

  ''' <summary>
  ''' Row key, 0 until a caller assigns it. Nothing in this class checks that it is positive or
  ''' unique.
  ''' </summary>
  Private _OrdFASExtId As Integer = 0
  Private _FASOrdNbr As String = ""
  Private _FASAsmblLn As String = ""
  Private _FASWorkCtr As String = ""
  ''' <summary>
  ''' The quantity fields are independent of each other. No setter cross-checks them, so
  ''' FASUnfilledQty and FASCmplQty are never recomputed from FASOrdQty, and a negative value or one
  ''' that doesn't add up is kept as given.
  ''' </summary>
  Private _FASOrdQty As Integer = 0
  Private _FASUnfilledQty As Integer = 0
  Private _FASCmplQty As Integer = 0
  Private _TotReqQty As Integer = 0
  ''' <summary>
  ''' The string is converted to a DateTime when the object is built. "01/01/1901" reads as 1
  ''' January 1901 whether the culture puts the month or the day first, and every date field in this
  ''' class holds that value until it is assigned.
  ''' </summary>
  Private _FASDueDt As DateTime = "01/01/1901"
  Private _OrdBldRequiredDt As DateTime = "01/01/1901"
  Private _FASPrgrsPnt As Integer = 0
  Private _OrdCatlgNbr As String = ""
  Private _OrdMfgPartNbr As String = ""
  Private _OrdCdDesc As String = ""
  Private _OrdProdLn As String = ""
  ''' <summary>
  ''' This count is stored apart from SectionList, and nothing ties it to the number of entries in
  ''' that text.
  ''' </summary>
  Private _OrdSectsNum As Integer = 0
  Private _OrdBldReqShipSpt As Integer = 0
  Private _OrdBldCompleteDt As DateTime = "01/01/1901"
  Private _SectionList As String = ""

  ''' <summary>
  ''' Every Integer and DateTime property in this class passes its value through unchanged in both
  ''' directions. Only the String getters alter what they return.
  ''' </summary>
  Public Property OrdFASExtId As Integer
    Get
      Return _OrdFASExtId
    End Get
    Set(ByVal Value As Integer)
      _OrdFASExtId = Value
    End Set
  End Property

  Public Property FASOrdNbr As String
    Get
      ' Trim on a stored Nothing throws, so assign "" rather than Nothing to any trimmed property.
      Return _FASOrdNbr.Trim
    End Get
    Set(ByVal Value As String)
      _FASOrdNbr = Value
    End Set
  End Property

  Public Property FASAsmblLn As String
    Get
      Return _FASAsmblLn.Trim
    End Get
    Set(ByVal Value As String)
      _FASAsmblLn = Value
    End Set
  End Property

  Public Property FASWorkCtr As String
    Get
      Return _FASWorkCtr.Trim
    End Get
    Set(ByVal Value As String)
      _FASWorkCtr = Value
    End Set
  End Property

  Public Property FASOrdQty As Integer
    Get
      Return _FASOrdQty
    End Get
    Set(ByVal Value As Integer)
      _FASOrdQty = Value
    End Set
  End Property

  Public Property FASUnfilledQty As Integer
    Get
      Return _FASUnfilledQty
    End Get
    Set(ByVal Value As Integer)
      _FASUnfilledQty = Value
    End Set
  End Property

  Public Property FASCmplQty As Integer
    Get
      Return _FASCmplQty
    End Get
    Set(ByVal Value As Integer)
      _FASCmplQty = Value
    End Set
  End Property

  Public Property TotReqQty As Integer
    Get
      Return _TotReqQty
    End Get
    Set(ByVal Value As Integer)
      _TotReqQty = Value
    End Set
  End Property

  ''' <summary>
  ''' The full DateTime is kept, including any time of day. FASDueDtShort drops the time when it
  ''' formats.
  ''' </summary>
  Public Property FASDueDt As DateTime
    Get
      Return _FASDueDt
    End Get
    Set(ByVal Value As DateTime)
      _FASDueDt = Value
    End Set
  End Property

  ''' <summary>
  ''' This is derived from FASDueDt on every read, so it has no setter to write back through.
  ''' </summary>
  Public ReadOnly Property FASDueDtShort As String
    Get
      ' In a custom format, "/" is the current culture's date separator, so the output may use
      ' another character. An unset date shows as 01/01/1901.
      Return Format(_FASDueDt, "MM/dd/yyyy")
    End Get
  End Property

  Public Property OrdBldRequiredDt As DateTime
    Get
      Return _OrdBldRequiredDt
    End Get
    Set(ByVal Value As DateTime)
      _OrdBldRequiredDt = Value
    End Set
  End Property

  ''' <summary>
  ''' Formatted the same way as FASDueDtShort: the month and day are padded to two digits, the year
  ''' has four, and any time of day is dropped.
  ''' </summary>
  Public ReadOnly Property OrdBldRequiredDtShort As String
    Get
      Return Format(_OrdBldRequiredDt, "MM/dd/yyyy")
    End Get
  End Property

  ''' <summary>
  ''' Stored as given, with no range check, so values below 0 or above any expected maximum pass
  ''' through.
  ''' </summary>
  Public Property FASPrgrsPnt As Integer
    Get
      Return _FASPrgrsPnt
    End Get
    Set(ByVal Value As Integer)
      _FASPrgrsPnt = Value
    End Set
  End Property

  Public Property OrdCatlgNbr As String
    Get
      Return _OrdCatlgNbr.Trim
    End Get
    Set(ByVal Value As String)
      _OrdCatlgNbr = Value
    End Set
  End Property

  Public Property OrdMfgPartNbr As String
    Get
      Return _OrdMfgPartNbr.Trim
    End Get
    Set(ByVal Value As String)
      _OrdMfgPartNbr = Value
    End Set
  End Property

  Public Property OrdCdDesc As String
    Get
      Return _OrdCdDesc.Trim
    End Get
    Set(ByVal Value As String)
      _OrdCdDesc = Value
    End Set
  End Property

  Public Property OrdProdLn As String
    Get
      Return _OrdProdLn.Trim
    End Get
    Set(ByVal Value As String)
      _OrdProdLn = Value
    End Set
  End Property

  Public ReadOnly Property OrdProdLnDesc As String
    Get
      ' This matches the raw, untrimmed code, unlike OrdProdLn, so " 258" or "258 " gives "". Any
      ' other code also gives "".
      Select Case _OrdProdLn
        ' Only these two exact codes map to a label. For example, setting OrdProdLn to "279" makes
        ' this return "LVDO".
        Case "258"
          Return "SWBD"
        Case "279"
          Return "LVDO"
        Case Else
          Return ""
      End Select
    End Get
  End Property

  Public Property OrdSectsNum As Integer
    Get
      Return _OrdSectsNum
    End Get
    Set(ByVal Value As Integer)
      _OrdSectsNum = Value
    End Set
  End Property

  Public Property OrdBldReqShipSpt As Integer
    Get
      Return _OrdBldReqShipSpt
    End Get
    Set(ByVal Value As Integer)
      _OrdBldReqShipSpt = Value
    End Set
  End Property

  ''' <summary>
  ''' As with the other dates, a time component is kept here and dropped only by
  ''' OrdBldCompleteDtShort.
  ''' </summary>
  Public Property OrdBldCompleteDt As DateTime
    Get
      Return _OrdBldCompleteDt
    End Get
    Set(ByVal Value As DateTime)
      _OrdBldCompleteDt = Value
    End Set
  End Property

  ''' <summary>
  ''' The result follows the same culture-dependent separator as FASDueDtShort.
  ''' </summary>
  Public ReadOnly Property OrdBldCompleteDtShort As String
    Get
      Return Format(_OrdBldCompleteDt, "MM/dd/yyyy")
    End Get
  End Property

  ''' <summary>
  ''' The getter trims only the outer whitespace, so any separators or spacing inside the list come
  ''' back exactly as stored.
  ''' </summary>
  Public Property SectionList As String
    Get
      Return _SectionList.Trim
    End Get
    Set(ByVal Value As String)
      _SectionList = Value
    End Set
  End Property


End Class
