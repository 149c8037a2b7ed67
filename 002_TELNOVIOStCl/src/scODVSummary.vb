Imports System

''' <summary>
''' Summary Info about an OnDemand View
''' </summary>
''' <remarks></remarks>
Public Class scODVSummary
  ''' <summary>
  ''' These defaults keep FactoryOrder's length checks off Nothing. FactoryOrder returns "" until
  ''' the order number and line number are set, because both start empty.
  ''' </summary>
  Private _AssemLineAbbrv As String = ""
  Private _OrderFO As String = ""
  Private _OrderJobName As String = ""
  Private _OrderLineId As Integer = 0
  Private _OrderLineNum As String = ""
  Private _OrderLineSL As String = "00"
  Private _OrderLineSS As String = "01"
  ''' <summary>
  ''' Day and month are both 01, so the text converts to 1 Jan 1901 whichever order the culture
  ''' reads them in.
  ''' </summary>
  Private _OrderLineTargetDt As DateTime = "01/01/1901"
  Private _OrderLineShipDt As DateTime = "01/01/1901"
  Private _OrderLineShippedDt As DateTime = "01/01/1901"
  Private _OrderNotes As String = ""

  ''' <summary>
  ''' AssemLine Abbrv (R470/QHC1/etc..)
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Property AssemLineAbbrv() As String
    Get
      Return _AssemLineAbbrv
    End Get
    Set(ByVal value As String)
      _AssemLineAbbrv = value
    End Set
  End Property

  ''' <summary>
  ''' Order's Factory Order (ie; 99999999-001-00-01)
  ''' </summary>
  ''' <param name="value"></param>
  ''' <remarks></remarks>
  WriteOnly Property OrderFO() As String
    Set(ByVal value As String)
      _OrderFO = value
    End Set
  End Property

  ''' <summary>
  ''' Order's Line Number (-###-)
  ''' </summary>
  ''' <param name="value"></param>
  ''' <remarks></remarks>
  WriteOnly Property OrderLineNum() As String
    Set(ByVal value As String)
      _OrderLineNum = value
    End Set
  End Property

  ''' <summary>
  ''' Order's Line's SL (-##.)
  ''' </summary>
  ''' <param name="value"></param>
  ''' <remarks></remarks>
  WriteOnly Property OrderLineSL() As String
    Set(ByVal value As String)
      _OrderLineSL = value
    End Set
  End Property

  ''' <summary>
  ''' OrderLineSS (-##)
  ''' </summary>
  ''' <param name="value"></param>
  ''' <remarks></remarks>
  WriteOnly Property OrderLineSS() As String
    Set(ByVal value As String)
      _OrderLineSS = value
    End Set
  End Property

  ''' <summary>
  ''' Unique OrderLine Id
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Property OrderLineId() As Integer
    Get
      Return _OrderLineId
    End Get
    Set(ByVal value As Integer)
      _OrderLineId = value
    End Set
  End Property

  ''' <summary>
  ''' Order Line's Target Date of Completion
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Property OrderLineTargetDt() As DateTime
    Get
      ' Rebuilds the date from its short text, so the time of day is dropped. The ship and shipped
      ' getters return the stored value unchanged.
      Return FormatDateTime(_OrderLineTargetDt, DateFormat.ShortDate)
    End Get
    Set(ByVal value As DateTime)
      _OrderLineTargetDt = value
    End Set
  End Property

  ''' <summary>
  ''' Short Format 01/01/1901
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ReadOnly Property OrderLineTargetShortDt() As String
    Get
      Return FormatDateTime(_OrderLineTargetDt, DateFormat.ShortDate)
    End Get
  End Property

  ''' <summary>
  ''' Order Line's Estimated Shipping Date
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Property OrderLineShipDt() As DateTime
    Get
      Return _OrderLineShipDt
    End Get
    Set(ByVal value As DateTime)
      _OrderLineShipDt = value
    End Set
  End Property

  ''' <summary>
  ''' Short Format 01/01/1901 (ie; Short Ship Date)
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ReadOnly Property OrderLineShipShortDt() As String
    Get
      Return FormatDateTime(_OrderLineShipDt, DateFormat.ShortDate)
    End Get
  End Property

  ''' <summary>
  ''' Order Line's Ship Date (When product leaves factory)
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Property OrderLineShippedDt() As DateTime
    Get
      Return _OrderLineShippedDt
    End Get
    Set(ByVal value As DateTime)
      _OrderLineShippedDt = value
    End Set
  End Property

  ''' <summary>
  ''' Short Format 01/01/1901 (ie; Short Shipped Date)
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ReadOnly Property OrderLineShippedShortDt() As String
    Get
      Return FormatDateTime(_OrderLineShippedDt, DateFormat.ShortDate)
    End Get
  End Property

  ''' <summary>
  ''' Order's Name, Order Line's Description, or Either
  ''' also known as the 'As Is' Name
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Property OrderJobName() As String
    Get
      Return _OrderJobName
    End Get
    Set(ByVal value As String)
      _OrderJobName = value
    End Set
    
  End Property

  ''' <summary>
  ''' Easy to use method of Get/Set FactoryOrder (ie; 99999999-001-00-01)
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Property FactoryOrder() As String
    Get
      ' Only part lengths of exactly 8, 3, 2 and 2 produce text; any other mix gives "". For
      ' example, "12345678", "001", "00" and "01" give "12345678-001-00-01".
      If _OrderFO.Length = 8 And _OrderLineNum.Length = 3 And _OrderLineSL.Length = 2 And _OrderLineSS.Length = 2 Then
        Try
          Return Trim(_OrderFO) & "-" & Trim(_OrderLineNum) & "-" & Trim(_OrderLineSL) & "-" & Trim(_OrderLineSS)
        Catch ex As Exception
          Return ""
        End Try
      Else
        Return ""
      End If
      
    End Get
    Set(ByVal value As String)
      ' Input is taken without dashes as 15 characters, split 8+3+2+2. For example,
      ' "123456780010001" gives "12345678", "001", "00" and "01". The 18-character dashed text
      ' from the getter, or any other length, leaves all four parts unchanged.
      Dim procValue As String = value.Trim
      If procValue.Length = 15 Then
        Dim OrderFOv, OrderLineNumv, OrderLineSLv, OrderLineSSv As String
        Try
          OrderFOv = procValue.Substring(0, 8)
          OrderLineNumv = procValue.Substring(8, 3)
          OrderLineSLv = procValue.Substring(11, 2)
          OrderLineSSv = procValue.Substring(13, 2)
          ' All four substrings are taken before any field is assigned, so a failure cannot leave
          ' the parts half updated.
          _OrderFO = OrderFOv
          _OrderLineNum = OrderLineNumv
          _OrderLineSL = OrderLineSLv
          _OrderLineSS = OrderLineSSv
        Catch ex As Exception
          _OrderFO = ""
          _OrderLineNum = ""
          _OrderLineSL = ""
          _OrderLineSS = ""
          Return
        End Try
      End If
    End Set
  End Property

  ''' <summary>
  ''' Notes Concerning an Order
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Property OrderNotes() As String
    Get
      Return _OrderNotes
    End Get
    Set(ByVal value As String)
      _OrderNotes = value
    End Set
  End Property


  Public Overrides Function ToString() As String
    ' Joins the parts with no dashes and no length check, so the result is the 15-character form
    ' the FactoryOrder setter takes only when every part has its full length.
    Return _OrderFO & _OrderLineNum & _OrderLineSL & _OrderLineSS
  End Function

End Class
