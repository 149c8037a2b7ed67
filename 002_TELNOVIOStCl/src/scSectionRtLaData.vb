''' <summary>
''' Combines one section's shipping, routing and labor details into a single record of plain
''' properties. ShipDate strips the time part when read. The private FactoryOrderFull property
''' converts in both directions between the separate order, line, SL, SS and section fields and one
''' combined key string. Reading the key needs all five parts at their fixed widths, while writing a
''' well-formed key splits it back into them.
''' </summary>
Public Class scSectionRtLaData
  Private _ShipDate As DateTime = "01/01/1901"
  ''' <summary>
  ''' Text fields start as one space, which fails the length checks in FactoryOrderFull, so the
  ''' combined key reads as empty until the parts are assigned.
  ''' </summary>
  Private _FactoryOrder As String = " "
  Private _LineItem As String = " "
  Private _SLNumber As String = " "
  Private _SSNumber As String = " "
  Private _Section As Integer = 0
  Private _ProductionOrder As String = " "
  Private _WorkCenter As String = " "
  Private _OperatorName As String = " "
  ''' <summary>
  ''' Dates default to a value converted from a string literal when the instance is created.
  ''' </summary>
  Private _StartDate As DateTime = "01/01/1901"
  Private _EndDate As DateTime = "01/01/1901"
  Private _RoutingRunTm As Double = 0
  Private _ActualTime As Integer = 0
  Private _StandardTime As Integer = 0
  ''' <summary>
  ''' These two fields have no initializer, so they are Nothing until assigned, unlike the other
  ''' text fields.
  ''' </summary>
  Private _OrderLineSER As String
  Private _SecondaryWorkCenter As String

  Public Property ShipDate As DateTime
    Get
      ' Only the date part is returned, with the time set to midnight; the full value stays in the
      ' field.
      Return _ShipDate.Date
    End Get
    Set(ByVal Value As DateTime)
      _ShipDate = Value
    End Set
  End Property

  Public Property FactoryOrder As String
    Get
      Return _FactoryOrder
    End Get
    Set(ByVal Value As String)
      _FactoryOrder = Value
    End Set
  End Property

  Public Property LineItem As String
    Get
      Return _LineItem
    End Get
    Set(ByVal Value As String)
      _LineItem = Value
    End Set
  End Property

  Public Property SLNumber As String
    Get
      Return _SLNumber
    End Get
    Set(ByVal Value As String)
      _SLNumber = Value
    End Set
  End Property

  Public Property SSNumber As String
    Get
      Return _SSNumber
    End Get
    Set(ByVal Value As String)
      _SSNumber = Value
    End Set
  End Property

  Public Property Section As Integer
    Get
      Return _Section
    End Get
    Set(ByVal Value As Integer)
      _Section = Value
    End Set
  End Property

  Public Property ProductionOrder As String
    Get
      Return _ProductionOrder
    End Get
    Set(ByVal Value As String)
      _ProductionOrder = Value
    End Set
  End Property

  Public Property WorkCenter As String
    Get
      Return _WorkCenter
    End Get
    Set(ByVal Value As String)
      _WorkCenter = Value
    End Set
  End Property

  Public Property OperatorName As String
    Get
      Return _OperatorName
    End Get
    Set(ByVal Value As String)
      _OperatorName = Value
    End Set
  End Property

  Public Property StartDate As DateTime
    Get
      Return _StartDate
    End Get
    Set(ByVal Value As DateTime)
      _StartDate = Value
    End Set
  End Property

  Public Property EndDate As DateTime
    Get
      Return _EndDate
    End Get
    Set(ByVal Value As DateTime)
      _EndDate = Value
    End Set
  End Property

  Public Property RoutingRunTime As Double
    Get
      Return _RoutingRunTm
    End Get
    Set(ByVal Value As Double)
      _RoutingRunTm = Value
    End Set
  End Property

  Public Property SecondaryWorkCenter As String
    Get
      Return _SecondaryWorkCenter
    End Get
    Set(ByVal value As String)
      _SecondaryWorkCenter = value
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

  ''' <summary>
  ''' Uses a fixed layout of 8 characters, dash, 3, dash, 2, dash, 2, colon, then the section
  ''' number. For example, parts 12345678, 001, 01 and 02 with section 3 read back as
  ''' 12345678-001-01-02:3, which has length 20.
  ''' </summary>
  Private Property FactoryOrderFull As String

    Get
      ' Lengths are checked before Trim, so padding spaces still count toward each width; And
      ' evaluates every operand rather than stopping at the first false one.
      If _FactoryOrder.Length = 8 And _LineItem.Length = 3 And _SLNumber.Length = 2 And _SSNumber.Length = 2 And _Section > 0 Then
        Try
          Return Trim(_FactoryOrder) & "-" & Trim(_LineItem) & "-" & Trim(_SLNumber) & "-" & Trim(_SSNumber) & ":" & _Section
        Catch ex As Exception
          Return ""
        End Try
      Else
        Return ""
      End If
    End Get
    Set(ByVal Value As String)
      Dim myString As String = Value
      Dim myCharArray As Char() = myString.ToCharArray
      ' The shortest valid key has 20 characters, with a one-digit section; anything shorter
      ' leaves all fields untouched.
      If myCharArray.Length < 20 Then
        Exit Property
      End If
      ' Separators are checked at indexes 8, 12, 15 and 18; if any of them is wrong, the setter
      ' ends without changing a field.
      If myCharArray(8) = "-" And myCharArray(12) = "-" And
         myCharArray(15) = "-" And myCharArray(18) = ":" Then
        Try
          Dim FacOrder As String = Value.Substring(0, 8)
          Dim LnOrder As String = Value.Substring(9, 3)
          Dim SlNbr As String = Value.Substring(13, 2)
          Dim SsNbr As String = Value.Substring(16, 2)
          ' Everything after the colon becomes the section, so multi-digit sections are accepted;
          ' a non-numeric tail makes CInt throw.
          Dim Sect As Integer = CInt(Value.Substring(19))
          ' Fields are assigned only after every part has been extracted, so a failure partway
          ' through does not leave a mix of old and new parts.
          _FactoryOrder = FacOrder
          _LineItem = LnOrder
          _SLNumber = SlNbr
          _SSNumber = SsNbr
          _Section = Sect
        Catch ex As Exception
          ' On a failure the five parts are cleared rather than kept, which also makes the getter
          ' return an empty string.
          _FactoryOrder = ""
          _LineItem = ""
          _SLNumber = ""
          _SSNumber = ""
          _Section = 0
          Exit Property
        End Try
      End If
    End Set
  End Property


End Class
