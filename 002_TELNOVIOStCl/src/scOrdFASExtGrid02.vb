''' <summary>
''' Same row shape as scOrdFASExtGrid01, without the build required and complete dates,
''' OrdBldReqShipSpt, TotReqQty, OrdSectsNum, SectionList and OrdProdLnDesc.
''' </summary>
Public Class scOrdFASExtGrid02
  Inherits scOrderData

  ''' <summary>
  ''' The defaults are 0 for numbers and "" for text, so every trimmed getter works on a freshly
  ''' built object before any setter runs.
  ''' </summary>
  Private _OrdFASExtId As Integer = 0
  Private _FASOrdNbr As String = ""
  Private _FASAsmblLn As String = ""
  Private _FASWorkCtr As String = ""
  Private _FASOrdQty As Integer = 0
  Private _FASUnfilledQty As Integer = 0
  Private _FASCmplQty As Integer = 0
  ''' <summary>
  ''' Converted from the string when the object is built. "01/01/1901" means 1 January 1901 in
  ''' month-first and day-first cultures alike, and it stays until FASDueDt is set.
  ''' </summary>
  Private _FASDueDt As DateTime = "01/01/1901"
  Private _FASPrgrsPnt As Integer = 0
  Private _OrdCatlgNbr As String = ""
  Private _OrdMfgPartNbr As String = ""
  Private _OrdCdDesc As String = ""
  Private _OrdProdLn As String = ""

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
      ' Getters trim the stored text, and a stored Nothing makes them throw, so assign "" instead.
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

  ''' <summary>
  ''' The quantities are stored independently. No setter here checks them against each other or
  ''' rejects negative values, so any consistency between ordered, unfilled and completed counts is
  ''' up to the caller.
  ''' </summary>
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

  ''' <summary>
  ''' Any time of day is kept. Only FASDueDtShort reduces it to date text.
  ''' </summary>
  Public Property FASDueDt As DateTime
    Get
      Return _FASDueDt
    End Get
    Set(ByVal Value As DateTime)
      _FASDueDt = Value
    End Set
  End Property

  Public ReadOnly Property FASDueDtShort As String
    Get
      ' "/" follows the current culture's date separator. An unset date shows as 01/01/1901.
      Return Format(_FASDueDt, "MM/dd/yyyy")
    End Get
  End Property

  ''' <summary>
  ''' Stored as given, with no range check.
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

  ''' <summary>
  ''' Trimmed on read, so a padded code such as "258 " comes back as "258". The field itself keeps
  ''' the padding.
  ''' </summary>
  Public Property OrdProdLn As String
    Get
      Return _OrdProdLn.Trim
    End Get
    Set(ByVal Value As String)
      _OrdProdLn = Value
    End Set
  End Property


End Class
