''' <summary>
''' Describes one factory order line and converts between its parts and combined identifier strings.
''' The order number, line number, SL and SS codes live in four separate fields, and every combined
''' view is built from or parsed into those same fields. FactoryOrder and FOLineSLSS read a
''' 15-character undashed form, FactoryOrderOE reads a dashed form with an optional prefix, and the
''' getters and ToString rebuild dashed or undashed text from the fields. FOFormatValid checks the
''' undashed form character by character. Two shipped properties, one Byte and one Boolean, share a
''' single flag.
''' </summary>
Public Class scOrderData
    Private _PlantId As Integer = 0
    Private _AssemLineId As Integer = 0
    Private _AssemLineAbbrv As String = ""
    Private _OrderId As Integer = 0
    Private _OrderFO As String = ""
    Private _OrderJobName As String = ""
    Private _OrderLineId As Integer = 0
    Private _OrderLineNum As String = ""
    ''' <summary>
    ''' SL and SS start as "00" and "01", so once an 8-character order number and 3-character line
    ''' number are set, FactoryOrder already passes its length checks; for example "12345678" and
    ''' "001" give "12345678-001-00-01".
    ''' </summary>
    Private _OrderLineSL As String = "00"
    Private _OrderLineSS As String = "01"
    ''' <summary>
    ''' These dates start at a fixed early default rather than DateTime.MinValue.
    ''' </summary>
    Private _OrderLineTargetDt As System.DateTime = CDate("01/01/1901")
    Private _OrderLineShipDt As System.DateTime = CDate("01/01/1901")
    ''' <summary>
    ''' The one flag behind both OrderLineShipped (Byte) and OrderLineShippedbln (Boolean); setting
    ''' either changes what the other returns.
    ''' </summary>
    Private _OrderLineShipped As Boolean = False
    Private _OrderLineAssyStartDt As System.DateTime = CDate("01/01/1901")

    Public Property PlantId() As Integer
        Get
            Return _PlantId
        End Get
        Set(ByVal value As Integer)
            _PlantId = value
        End Set
    End Property

    Public Property AssemblyLineId() As Integer
        Get
            Return _AssemLineId
        End Get
        Set(ByVal value As Integer)
            _AssemLineId = value
        End Set
    End Property

    Public Property AssemLineAbbrv() As String
        Get
            Return _AssemLineAbbrv
        End Get
        Set(ByVal value As String)
            _AssemLineAbbrv = value
        End Set
    End Property

    Public Property OrderId() As Integer
        Get
            Return _OrderId
        End Get
        Set(ByVal value As Integer)
            _OrderId = value
        End Set
    End Property

    Public Property OrderFO() As String
        Get
            Return _OrderFO
        End Get
        Set(ByVal value As String)
            _OrderFO = value
        End Set
    End Property

    Public Property OrderJobName() As String
        Get
            Return _OrderJobName
        End Get
        Set(ByVal value As String)
            _OrderJobName = value
        End Set
    End Property

    Public Property OrderLineId() As Integer
        Get
            Return _OrderLineId
        End Get
        Set(ByVal value As Integer)
            _OrderLineId = value
        End Set
    End Property

    Public Property OrderLineNum() As String
        Get
            Return _OrderLineNum
        End Get
        Set(ByVal value As String)
            _OrderLineNum = value
        End Set
    End Property

    Public Property OrderLineSL() As String
        Get
            Return _OrderLineSL
        End Get
        Set(ByVal value As String)
            _OrderLineSL = value
        End Set
    End Property

    Public Property OrderLineSS() As String
        Get
            Return _OrderLineSS
        End Get
        Set(ByVal value As String)
            _OrderLineSS = value
        End Set
    End Property

    Public Property OrderLineTargetDt() As System.DateTime
        Get
            Return _OrderLineTargetDt
        End Get
        Set(ByVal value As System.DateTime)
            _OrderLineTargetDt = value
        End Set
    End Property

    Public Property OrderLineShipDt() As System.DateTime
        Get
            Return _OrderLineShipDt
        End Get
        Set(ByVal value As System.DateTime)
            _OrderLineShipDt = value
        End Set
    End Property

    ''' <summary>
    ''' Any nonzero byte sets the flag True and the getter gives back 1 or 0, so assigning 5 and
    ''' reading back yields 1.
    ''' </summary>
    Public Property OrderLineShipped() As Byte
        Get
            If _OrderLineShipped = True Then
                Return 1
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Byte)
            If value > 0 Then
                _OrderLineShipped = True
            Else
                _OrderLineShipped = False
            End If
        End Set
    End Property

    Public Property OrderLineShippedbln() As Boolean
        Get
            Return _OrderLineShipped
        End Get
        Set(ByVal value As Boolean)
            _OrderLineShipped = value
        End Set
    End Property

    ''' <summary>
    ''' Line quantity, and the per-line increments that the FAS/FAB summary adds up; all start at 1
    ''' like scOrderImportInfo.OrderLineQty.
    ''' </summary>
    Public Property OrderLineQty As Integer = 1
    Public Property OrderLineIncrQty1 As Integer = 1
    Public Property OrderLineAssyIncrQty1 As Integer = 1
    Public Property OrderLineAssyIncrQty2 As Integer = 1

    Public Property OrderLineAssyStartDt() As System.DateTime
        Get
            Return _OrderLineAssyStartDt
        End Get
        Set(ByVal value As System.DateTime)
            _OrderLineAssyStartDt = value
        End Set
    End Property

    ''' <summary>
    ''' The getter needs exact lengths of 8, 3, 2 and 2 and otherwise returns an empty string; the
    ''' parts are trimmed only after the length check, so padded parts pass it but produce a shorter
    ''' result.
    ''' </summary>
    Public Property FactoryOrder() As String
        Get
            Dim FO As String
            If _OrderFO.Length = 8 And _OrderLineNum.Length = 3 And _OrderLineSL.Length = 2 And _OrderLineSS.Length = 2 Then
                Try
                    FO = Trim(_OrderFO) + "-" + Trim(_OrderLineNum) + "-" + Trim(_OrderLineSL) + "-" + Trim(_OrderLineSS)
                Catch ex As Exception
                    FO = ""
                End Try
            Else
                FO = ""
            End If
            Return FO
        End Get
        Set(ByVal value As String)
            Dim sFactOrder As String
            Dim sFactOrdFO As String
            Dim sFactOrdLineNum As String
            Dim sFactOrdLineSL As String
            Dim sFactOrdLineSS As String

            ' Only a value that is exactly 15 characters after trimming is split, as 8, 3, 2 and 2
            ' characters; "12345678001" + "0001" gives FO "12345678", line "001", SL "00", SS
            ' "01". Any other length leaves all four fields as they were.
            sFactOrder = value.Trim
            If sFactOrder.Length = 15 Then
                Try
                    sFactOrdFO = sFactOrder.Substring(0, 8)
                    sFactOrdLineNum = sFactOrder.Substring(8, 3)
                    sFactOrdLineSL = sFactOrder.Substring(11, 2)
                    sFactOrdLineSS = sFactOrder.Substring(13, 2)
                    _OrderFO = sFactOrdFO
                    _OrderLineNum = sFactOrdLineNum
                    _OrderLineSL = sFactOrdLineSL
                    _OrderLineSS = sFactOrdLineSS
                Catch ex As Exception
                    _OrderFO = ""
                    _OrderLineNum = ""
                    _OrderLineSL = ""
                    _OrderLineSS = ""
                    Exit Property
                End Try
            End If

        End Set
    End Property

    ''' <summary>
    ''' The getter builds exactly the same dashed string as FactoryOrder; only the setter differs,
    ''' accepting the dashed form.
    ''' </summary>
    Public Property FactoryOrderOE() As String
        Get
            Dim FO As String
            If _OrderFO.Length = 8 And _OrderLineNum.Length = 3 And _OrderLineSL.Length = 2 And _OrderLineSS.Length = 2 Then
                Try
                    FO = Trim(_OrderFO) + "-" + Trim(_OrderLineNum) + "-" + Trim(_OrderLineSL) + "-" + Trim(_OrderLineSS)
                Catch ex As Exception
                    FO = ""
                End Try
            Else
                FO = ""
            End If
            Return FO
        End Get
        Set(ByVal value As String)
            Dim sFactOrder As String
            Dim sFactOrdFO As String
            Dim sFactOrdLineNum As String
            Dim sFactOrdLineSL As String
            Dim sFactOrdLineSS As String
            Dim charArray As Char()
            Dim sInput As String

            ' A leading "085-" is removed before parsing, so the same positions apply whether or
            ' not the prefix is present.
            If value.Trim.StartsWith("085-") Then
                sInput = value.Trim.Remove(0, 4)
            Else
                sInput = value.Trim
            End If

            charArray = sInput.ToCharArray

            ' At least 18 characters with dashes at positions 8, 12 and 15 (zero-based) are
            ' required; "12345678-001-00-01" splits into "12345678", "001", "00", "01", and
            ' anything after position 17 is ignored. Input failing either check leaves the fields
            ' unchanged.
            If charArray.Length >= 18 Then
                If charArray(8) = "-" And charArray(12) = "-" And charArray(15) = "-" Then
                    Try
                        sFactOrdFO = sInput.Substring(0, 8)
                        sFactOrdLineNum = sInput.Substring(9, 3)
                        sFactOrdLineSL = sInput.Substring(13, 2)
                        sFactOrdLineSS = sInput.Substring(16, 2)
                        _OrderFO = sFactOrdFO
                        _OrderLineNum = sFactOrdLineNum
                        _OrderLineSL = sFactOrdLineSL
                        _OrderLineSS = sFactOrdLineSS
                    Catch ex As Exception
                        _OrderFO = ""
                        _OrderLineNum = ""
                        _OrderLineSL = ""
                        _OrderLineSS = ""
                        Exit Property
                    End Try
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' The getter joins the four parts with no length check, so it can return fewer than 15
    ''' characters; the setter parses exactly like FactoryOrder's.
    ''' </summary>
    Public Property FOLineSLSS() As String
        Get
            Return _OrderFO + _OrderLineNum + _OrderLineSL + _OrderLineSS
        End Get
        Set(ByVal value As String)
            Dim sFactOrder As String
            Dim sFactOrdFO As String
            Dim sFactOrdLineNum As String
            Dim sFactOrdLineSL As String
            Dim sFactOrdLineSS As String

            sFactOrder = value.Trim
            If sFactOrder.Length = 15 Then
                Try
                    sFactOrdFO = sFactOrder.Substring(0, 8)
                    sFactOrdLineNum = sFactOrder.Substring(8, 3)
                    sFactOrdLineSL = sFactOrder.Substring(11, 2)
                    sFactOrdLineSS = sFactOrder.Substring(13, 2)
                    _OrderFO = sFactOrdFO
                    _OrderLineNum = sFactOrdLineNum
                    _OrderLineSL = sFactOrdLineSL
                    _OrderLineSS = sFactOrdLineSS
                Catch ex As Exception
                    _OrderFO = ""
                    _OrderLineNum = ""
                    _OrderLineSL = ""
                    _OrderLineSS = ""
                    Exit Property
                End Try
            End If

        End Set
    End Property

    ''' <summary>
    ''' Appends a space and at most the first 20 characters of the trimmed job name to the dashed
    ''' identifier; a shorter job name is used whole, and invalid part lengths give an empty string.
    ''' </summary>
    Public ReadOnly Property FactoryOrderOEJobName() As String
        Get
            Dim FO As String
            If _OrderFO.Length = 8 And _OrderLineNum.Length = 3 And _OrderLineSL.Length = 2 And _OrderLineSS.Length = 2 Then
                Try
                    FO = Trim(_OrderFO) + "-" + Trim(_OrderLineNum) + "-" + Trim(_OrderLineSL) + "-" + Trim(_OrderLineSS) + " " + Left(Trim(_OrderJobName), 20)
                Catch ex As Exception
                    FO = ""
                End Try
            Else
                FO = ""
            End If
            Return FO
        End Get
    End Property

    ''' <summary>
    ''' The undashed form must be exactly 15 characters: characters 9 to 11 (the line number) may be
    ''' ASCII letters or digits, and every other character must be an ASCII digit. "12345678A010001"
    ''' passes, while an "X" in the SL position fails.
    ''' </summary>
    Public ReadOnly Property FOFormatValid As Boolean
        Get
            Try
                Dim CharCtr As Integer = 0
                If Me.FOLineSLSS.Length = 15 Then
                    For Each Ch In Me.FOLineSLSS.ToCharArray
                        CharCtr += 1
                        ' CharCtr is 1-based, so 9 to 11 are the three characters right after the
                        ' 8-character order number.
                        If CharCtr >= 9 And CharCtr <= 11 Then
                            If ((Asc(Ch) >= 48 And Asc(Ch) <= 57) Or (Asc(Ch) >= 65 And Asc(Ch) <= 90) Or (Asc(Ch) >= 97 And Asc(Ch) <= 122)) = False Then
                                Return False
                            End If
                        Else
                            If (Asc(Ch) >= 48 And Asc(Ch) <= 57) = False Then
                                Return False
                            End If
                        End If
                    Next
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Returns the same undashed concatenation as the FOLineSLSS getter, without any length check.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _OrderFO + _OrderLineNum + _OrderLineSL + _OrderLineSS
    End Function
End Class
