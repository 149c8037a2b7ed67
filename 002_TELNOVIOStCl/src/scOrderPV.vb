''' <summary>
''' Holds one order section's data: order, line and section ids, area-verification results, the
''' section product number, job name, ship date, and the parts of a factory order with its section
''' number. The constructor runs initOrderData, which can also be called to reset an instance for
''' reuse. FactoryOrder joins OrderFO, OrderLineNum, OrderLineSL, OrderLineSS and OrdSectsNum into
''' one text and splits such a text back into those parts, so its getter's output can be written
''' back through its setter.
''' </summary>
Public Class scOrderPV

    Public Sub New()
        ' The backing fields have no initializers, so without this call the strings would be
        ' Nothing, and the .Length checks in FactoryOrder's getter, which sit outside its Try,
        ' would throw.
        Me.initOrderData()
    End Sub

    ''' <summary>
    ''' Sets every field to zero, False, an empty string or a fixed early ship date; calling it on a
    ''' used instance clears everything, ids included.
    ''' </summary>
    Public Sub initOrderData()
        _OrderId = 0
        _OrderLineId = 0
        _OrdSectsId = 0
        _OrdSectsProdNum = ""
        _OrderFO = ""
        _OrderLineNum = ""
        _OrderLineSL = ""
        _OrderLineSS = ""
        _OrdSectsNum = 0
        _OrderLineQty = 0
        _OrderLineShipDt = CDate("01/01/1901")
        _OrderLineSER = ""
        _OrderJobName = ""
        _AreaVerification = False
        _AreaVerNonConfCount = 0
    End Sub

    'ORDER
    Public Property OrderId() As Integer
        Get
            Return _OrderId
        End Get
        Set(ByVal Value As Integer)
            _OrderId = Value
        End Set
    End Property
    Private _OrderId As Integer

    'ORDER LINES
    Public Property OrderLineId() As Integer
        Get
            Return _OrderLineId
        End Get
        Set(ByVal Value As Integer)
            _OrderLineId = Value
        End Set
    End Property
    Private _OrderLineId As Integer

    'ORD SECTS
    Public Property OrdSectsId() As Integer
        Get
            Return _OrdSectsId
        End Get
        Set(ByVal Value As Integer)
            _OrdSectsId = Value
        End Set
    End Property
    Private _OrdSectsId As Integer

    'verification vars
    Public Property AreaVerification() As Boolean
        Get
            Return _AreaVerification
        End Get
        Set(ByVal Value As Boolean)
            _AreaVerification = Value
        End Set
    End Property
    Private _AreaVerification As Boolean

    Public Property AreaVerNonConfCount() As Short
        Get
            Return _AreaVerNonConfCount
        End Get
        Set(ByVal Value As Short)
            _AreaVerNonConfCount = Value
        End Set
    End Property
    Private _AreaVerNonConfCount As Short

    'root id for feejer tags
    Public Property OrdSectsProdNum() As String
        Get
            Return _OrdSectsProdNum
        End Get
        Set(ByVal Value As String)
            _OrdSectsProdNum = Value
        End Set
    End Property
    Private _OrdSectsProdNum As String


    '********************************************************************************
    'full factory order component parts
    Public Property OrderFO() As String
        Get
            Return _OrderFO
        End Get
        Set(ByVal Value As String)
            _OrderFO = Value
        End Set
    End Property
    Private _OrderFO As String


    Public Property OrderLineNum() As String
        Get
            Return _OrderLineNum
        End Get
        Set(ByVal Value As String)
            _OrderLineNum = Value
        End Set
    End Property
    Private _OrderLineNum As String

    Public Property OrderLineSL() As String
        Get
            Return _OrderLineSL
        End Get
        Set(ByVal Value As String)
            _OrderLineSL = Value
        End Set
    End Property
    Private _OrderLineSL As String

    Public Property OrderLineSS() As String
        Get
            Return _OrderLineSS
        End Get
        Set(ByVal Value As String)
            _OrderLineSS = Value
        End Set
    End Property
    Private _OrderLineSS As String

    Public Property OrdSectsNum() As Integer
        Get
            Return _OrdSectsNum
        End Get
        Set(ByVal Value As Integer)
            _OrdSectsNum = Value
        End Set
    End Property
    Private _OrdSectsNum As Integer

    '****************************************************************************************
    'var declaration for other characteristics
    Public Property OrderLineQty() As Integer
        Get
            Return _OrderLineQty
        End Get
        Set(ByVal Value As Integer)
            _OrderLineQty = Value
        End Set
    End Property
    Private _OrderLineQty As Integer

    Public Property OrderLineShipDt() As Date
        Get
            Return _OrderLineShipDt
        End Get
        Set(ByVal Value As Date)
            _OrderLineShipDt = Value
        End Set
    End Property
    Private _OrderLineShipDt As Date

    Public Property OrderLineSER() As String
        Get
            Return _OrderLineSER
        End Get
        Set(ByVal Value As String)
            _OrderLineSER = Value
        End Set
    End Property
    Private _OrderLineSER As String

    Public Property OrderJobName() As String
        Get
            Return _OrderJobName
        End Get
        Set(ByVal Value As String)
            _OrderJobName = Value
        End Set
    End Property
    Private _OrderJobName As String


    '***********************************************************************************

    Public Property FactoryOrder() As String
        'get full factory order number from component parts
        Get
            ' Produces "FO-LLL-SL-SS:N" only when the four text parts have widths 8, 3, 2 and 2
            ' and the section number is positive; "12345678", "001", "00" and "01" with section 3
            ' give "12345678-001-00-01:3". A section number of 0, the initial value, makes it
            ' return an empty string.
            If _OrderFO.Length = 8 And _
                _OrderLineNum.Length = 3 And _
                _OrderLineSL.Length = 2 And _
                _OrderLineSS.Length = 2 And _
                _OrdSectsNum > 0 Then
                Try
                    Return Trim(_OrderFO) & "-" & Trim(_OrderLineNum) & "-" & _
                        Trim(_OrderLineSL) & "-" & Trim(_OrderLineSS) & ":" & _
                        CStr(_OrdSectsNum)
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return ""
            End If
        End Get

        'set component parts to values in full factory order
        Set(ByVal Value As String)
            ' Value is not trimmed, so leading spaces shift the checked positions and make a
            ' well-formed number fail. At least 20 characters are required, with hyphens at
            ' indexes 8, 12 and 15 and a colon at 18; input of any other shape leaves every part
            ' unchanged.
            Dim tatt As Char() = Value.ToCharArray

            If tatt.Length >= 20 Then
                If tatt(8) = "-" And tatt(12) = "-" And tatt(15) = "-" And tatt(18) = ":" Then
                    Dim tOrderFO As String
                    Dim tOrderLineNum As String
                    Dim tOrderLineSL As String
                    Dim tOrderLineSS As String
                    Dim tOrdSectsNum As Integer
                    Try
                        tOrderFO = Value.Substring(0, 8)
                        tOrderLineNum = Value.Substring(9, 3)
                        tOrderLineSL = Value.Substring(13, 2)
                        tOrderLineSS = Value.Substring(16, 2)
                        ' Everything after the colon becomes the section number, so "...:12" gives
                        ' 12. Text that CInt cannot convert, such as "...:X", throws into the
                        ' Catch, which clears all four text parts and sets the section to 0.
                        tOrdSectsNum = CInt(Value.Substring(19))


                        ' Assignment starts only after every part has been read and converted, so
                        ' a failed conversion does not leave some parts new and others old.
                        _OrderFO = tOrderFO
                        _OrderLineNum = tOrderLineNum
                        _OrderLineSL = tOrderLineSL
                        _OrderLineSS = tOrderLineSS
                        _OrdSectsNum = tOrdSectsNum

                    Catch ex As Exception
                        _OrderFO = ""
                        _OrderLineNum = ""
                        _OrderLineSL = ""
                        _OrderLineSS = ""
                        _OrdSectsNum = 0
                        Exit Property
                    End Try
                End If
            End If
        End Set
    End Property

End Class
