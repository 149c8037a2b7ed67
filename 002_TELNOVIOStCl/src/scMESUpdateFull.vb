''' <summary>
''' Carries the values for one full production-status update: plant, assembly line, order, line,
''' section and routing-step ids, the four parts of a factory order number, work-centre codes, run
''' time, due and actual start and finish dates, and a status code. The four factory-order parts are
''' shared by FactoryOrder, FactoryOrderOE, FOLineSLSS, FOFormatValid and ToString, so a value
''' written through any one setter is read back through all of them. FactoryOrder and FOLineSLSS
''' accept a 15-character unseparated value, FactoryOrderOE accepts the hyphenated form with an
''' optional leading "085-", and FactoryOrder's getter produces the hyphenated form.
''' </summary>
Public Class scMESUpdateFull

    'private vars
    Private _PlantId As Integer = 1
    Private _AssemLineId As Integer = 0
    Private _OrderId As Integer = 0
    Private _OrderLineId As Integer = 0
    Private _OrdSectsId As Integer = 0
    Private _RoutingId As Integer = 0
    Private _OrdSectsCurrWorkCtr As String = ""
    Private _RoutingNextWorkCtr As String = ""
    Private _RoutingProcessed As Boolean = False
    Private _hd_eto_ln As String = ""
    Private _hd_q2c_nbr As String = ""
    Private _od_ln_dsply_seq_nbr As String = ""
    ''' <summary>
    ''' These two parts start as two-character values that already pass FactoryOrder's length
    ''' checks, so setting only _hd_q2c_nbr (8 characters) and _od_ln_dsply_seq_nbr (3 characters)
    ''' is enough for FactoryOrder to return a number; while those two are still empty, FOLineSLSS
    ''' returns just "0001".
    ''' </summary>
    Private _hd_sub_ln_itm_id As String = "00"
    Private _hd_orig_shpschd_id As String = "01"
    Private _hd_shp_splt As Integer = 0
    Private _hd_sect_id As Integer = 0
    Private _hd_prdn_ord_nbr As String = ""
    ''' <summary>
    ''' Date fields cannot be Nothing, so each starts at the same fixed early value parsed by CDate,
    ''' and an unset date reads back as that value rather than as Date.MinValue.
    ''' </summary>
    Private _hd_disp_dt As Date = CDate("01/01/1900")
    Private _dt_eto_workctr As String = ""
    Private _run_tm_tot As Integer = 0
    Private _due_st As Date = CDate("01/01/1900")
    Private _due_fn As Date = CDate("01/01/1900")
    Private _act_st As Date = CDate("01/01/1900")
    Private _act_fn As Date = CDate("01/01/1900")
    Private _od_curr_prom_dt As Date = CDate("01/01/1900")
    Private _od_trgt_dt As Date = CDate("01/01/1900")
    Private _dt_prdn_dtl_status_cd As String = ""
    Private _dt_update_dt As Date = CDate("01/01/1900")

    'public properties to give access to private vars
    Public Property PlantId() As Integer
        Get
            Return _PlantId
        End Get
        Set(ByVal Value As Integer)
            _PlantId = Value
        End Set
    End Property

    Public Property AssemblyLineId() As Integer
        Get
            Return _AssemLineId
        End Get
        Set(ByVal Value As Integer)
            _AssemLineId = Value
        End Set
    End Property

    Public Property OrderId() As Integer
        Get
            Return _OrderId
        End Get
        Set(ByVal Value As Integer)
            _OrderId = Value
        End Set
    End Property

    Public Property OrderLineId() As Integer
        Get
            Return _OrderLineId
        End Get
        Set(ByVal Value As Integer)
            _OrderLineId = Value
        End Set
    End Property

    Public Property OrdSectsId() As Integer
        Get
            Return _OrdSectsId
        End Get
        Set(ByVal Value As Integer)
            _OrdSectsId = Value
        End Set
    End Property

    Public Property RoutingId() As Integer
        Get
            Return _RoutingId
        End Get
        Set(ByVal Value As Integer)
            _RoutingId = Value
        End Set
    End Property

    Public Property OrdSectsCurrWorkCtr() As String
        Get
            Return _OrdSectsCurrWorkCtr
        End Get
        Set(ByVal Value As String)
            _OrdSectsCurrWorkCtr = Value
        End Set
    End Property

    Public Property RoutingNextWorkCtr() As String
        Get
            Return _RoutingNextWorkCtr
        End Get
        Set(ByVal Value As String)
            _RoutingNextWorkCtr = Value
        End Set
    End Property

    Public Property RoutingProcessed() As Boolean
        Get
            Return _RoutingProcessed
        End Get
        Set(ByVal Value As Boolean)
            _RoutingProcessed = Value
        End Set
    End Property

    'compiled fields for update
    Public Property hd_eto_ln() As String
        Get
            Return _hd_eto_ln
        End Get
        Set(ByVal Value As String)
            _hd_eto_ln = Value
        End Set
    End Property
    Public Property hd_q2c_nbr() As String
        Get
            Return _hd_q2c_nbr
        End Get
        Set(ByVal Value As String)
            _hd_q2c_nbr = Value
        End Set
    End Property
    Public Property od_ln_dsply_seq_nbr() As String
        Get
            Return _od_ln_dsply_seq_nbr
        End Get
        Set(ByVal Value As String)
            _od_ln_dsply_seq_nbr = Value
        End Set
    End Property
    Public Property hd_sub_ln_itm_id() As String
        Get
            Return _hd_sub_ln_itm_id
        End Get
        Set(ByVal Value As String)
            _hd_sub_ln_itm_id = Value
        End Set
    End Property
    Public Property hd_orig_shpschd_id() As String
        Get
            Return _hd_orig_shpschd_id
        End Get
        Set(ByVal Value As String)
            _hd_orig_shpschd_id = Value
        End Set
    End Property
    Public Property hd_shp_splt() As Integer
        Get
            Return _hd_shp_splt
        End Get
        Set(ByVal Value As Integer)
            _hd_shp_splt = Value
        End Set
    End Property
    Public Property hd_sect_id() As Integer
        Get
            Return _hd_sect_id
        End Get
        Set(ByVal Value As Integer)
            _hd_sect_id = Value
        End Set
    End Property
    Public Property hd_prdn_ord_nbr() As String
        Get
            Return _hd_prdn_ord_nbr
        End Get
        Set(ByVal Value As String)
            _hd_prdn_ord_nbr = Value
        End Set
    End Property
    Public Property hd_disp_dt() As Date
        Get
            Return _hd_disp_dt
        End Get
        Set(ByVal Value As Date)
            _hd_disp_dt = Value
        End Set
    End Property
    Public Property dt_eto_workctr() As String
        Get
            Return _dt_eto_workctr
        End Get
        Set(ByVal Value As String)
            _dt_eto_workctr = Value
        End Set
    End Property
    ''' <summary>
    ''' The work centre whose due dates the scheduler sets: the routing step's own work centre.
    ''' </summary>
    Public Property due_wkr_cntr() As String
        Get
            ' Reads and writes the same _dt_eto_workctr field as dt_eto_workctr, so the two
            ' properties are aliases and setting either changes what both return.
            Return _dt_eto_workctr
        End Get
        Set(ByVal Value As String)
            _dt_eto_workctr = Value
        End Set
    End Property
    Public Property run_tm_tot() As Integer
        Get
            Return _run_tm_tot
        End Get
        Set(ByVal Value As Integer)
            _run_tm_tot = Value
        End Set
    End Property
    Public Property due_st() As Date
        Get
            Return _due_st
        End Get
        Set(ByVal Value As Date)
            _due_st = Value
        End Set
    End Property
    Public Property due_fn() As Date
        Get
            Return _due_fn
        End Get
        Set(ByVal Value As Date)
            _due_fn = Value
        End Set
    End Property
    Public Property act_st() As Date
        Get
            Return _act_st
        End Get
        Set(ByVal Value As Date)
            _act_st = Value
        End Set
    End Property
    Public Property act_fn() As Date
        Get
            Return _act_fn
        End Get
        Set(ByVal Value As Date)
            _act_fn = Value
        End Set
    End Property
    Public Property od_curr_prom_dt() As Date
        Get
            Return _od_curr_prom_dt
        End Get
        Set(ByVal Value As Date)
            _od_curr_prom_dt = Value
        End Set
    End Property
    Public Property od_trgt_dt() As Date
        Get
            Return _od_trgt_dt
        End Get
        Set(ByVal Value As Date)
            _od_trgt_dt = Value
        End Set
    End Property
    Public Property dt_prdn_dtl_status_cd() As String
        Get
            Return _dt_prdn_dtl_status_cd
        End Get
        Set(ByVal Value As String)
            _dt_prdn_dtl_status_cd = Value
        End Set
    End Property
    Public Property dt_update_dt() As Date
        Get
            Return _dt_update_dt
        End Get
        Set(ByVal Value As Date)
            _dt_update_dt = Value
        End Set
    End Property

    Public Property FactoryOrder() As String
        'get full factory order number from component parts
        Get
            ' Builds the hyphenated form only when every part has its exact width; for example
            ' "12345678", "001", "00" and "01" give "12345678-001-00-01". A part of the wrong
            ' length, including the empty default of _hd_q2c_nbr, yields an empty string rather
            ' than a partial number. Trim runs after the length check, so a part padded with
            ' spaces passes the check but comes out shorter.
            If _hd_q2c_nbr.Length = 8 And _
                _od_ln_dsply_seq_nbr.Length = 3 And _
                _hd_sub_ln_itm_id.Length = 2 And _
                _hd_orig_shpschd_id.Length = 2 Then
                Try
                    Return Trim(_hd_q2c_nbr) & "-" & Trim(_od_ln_dsply_seq_nbr) & "-" & _
                        Trim(_hd_sub_ln_itm_id) & "-" & Trim(_hd_orig_shpschd_id)
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return ""
            End If
        End Get

        'set component parts to values in full factory order
        Set(ByVal Value As String)
            ' Accepts only a 15-character unseparated value after trimming, split 8/3/2/2; for
            ' example "123456780010001" sets the parts to "12345678", "001", "00" and "01". Any
            ' other length, including the hyphenated text this property's getter returns, leaves
            ' the current parts unchanged.
            Dim tFO As String = Value.Trim

            If tFO.Length = 15 Then
                Dim thd_q2c_nbr As String
                Dim tod_ln_dsply_seq_nbr As String
                Dim thd_sub_ln_itm_id As String
                Dim thd_orig_shpschd_id As String

                Try
                    thd_q2c_nbr = tFO.Substring(0, 8)
                    tod_ln_dsply_seq_nbr = tFO.Substring(8, 3)
                    thd_sub_ln_itm_id = tFO.Substring(11, 2)
                    thd_orig_shpschd_id = tFO.Substring(13, 2)

                    ' All four substrings are taken before any field is assigned, so the parts are
                    ' replaced together or, in the Catch, all cleared to empty, and are not left
                    ' half-updated.
                    _hd_q2c_nbr = thd_q2c_nbr
                    _od_ln_dsply_seq_nbr = tod_ln_dsply_seq_nbr
                    _hd_sub_ln_itm_id = thd_sub_ln_itm_id
                    _hd_orig_shpschd_id = thd_orig_shpschd_id

                Catch ex As Exception
                    _hd_q2c_nbr = ""
                    _od_ln_dsply_seq_nbr = ""
                    _hd_sub_ln_itm_id = ""
                    _hd_orig_shpschd_id = ""
                    Exit Property
                End Try
            End If
        End Set
    End Property

    Public Property FactoryOrderOE() As String
        'get full factory order number from component parts
        Get
            If _hd_q2c_nbr.Length = 8 And _
                _od_ln_dsply_seq_nbr.Length = 3 And _
                _hd_sub_ln_itm_id.Length = 2 And _
                _hd_orig_shpschd_id.Length = 2 Then
                Try
                    Return Trim(_hd_q2c_nbr) & "-" & Trim(_od_ln_dsply_seq_nbr) & "-" & _
                        Trim(_hd_sub_ln_itm_id) & "-" & Trim(_hd_orig_shpschd_id)
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return ""
            End If
        End Get

        'set component parts to values in full factory order
        Set(ByVal Value As String)
            Dim tFO As String
            Dim tatts As Char()


            ' The four-character "085-" prefix is removed only when it leads the trimmed value;
            ' "085-12345678-001-00-01" becomes "12345678-001-00-01", and the same text without the
            ' prefix is used as it stands.
            If Value.Trim.StartsWith("085-") Then
                tFO = Value.Trim.Remove(0, 4)
            Else
                tFO = Value.Trim
            End If
            tatts = tFO.ToCharArray

            ' Requires at least 18 characters with hyphens at indexes 8, 12 and 15; the parts are
            ' read from between the hyphens (indexes 0-7, 9-11, 13-14 and 16-17), and anything
            ' past index 17 is ignored. Input that fails this shape test leaves the parts
            ' unchanged rather than clearing them.
            If tatts.Length >= 18 Then
                If tatts(8) = "-" And tatts(12) = "-" And tatts(15) = "-" Then
                    Dim thd_q2c_nbr As String
                    Dim tod_ln_dsply_seq_nbr As String
                    Dim thd_sub_ln_itm_id As String
                    Dim thd_orig_shpschd_id As String

                    Try
                        thd_q2c_nbr = tFO.Substring(0, 8)
                        tod_ln_dsply_seq_nbr = tFO.Substring(9, 3)
                        thd_sub_ln_itm_id = tFO.Substring(13, 2)
                        thd_orig_shpschd_id = tFO.Substring(16, 2)

                        _hd_q2c_nbr = thd_q2c_nbr
                        _od_ln_dsply_seq_nbr = tod_ln_dsply_seq_nbr
                        _hd_sub_ln_itm_id = thd_sub_ln_itm_id
                        _hd_orig_shpschd_id = thd_orig_shpschd_id

                    Catch ex As Exception
                        _hd_q2c_nbr = ""
                        _od_ln_dsply_seq_nbr = ""
                        _hd_sub_ln_itm_id = ""
                        _hd_orig_shpschd_id = ""
                        Exit Property
                    End Try
                End If
            End If
        End Set
    End Property

    Public Property FOLineSLSS() As String
        'get full factory order number from component parts
        Get
            ' Concatenates the parts with no width check or trimming, unlike FactoryOrder's
            ' getter, so the result can be of any length; FOFormatValid uses that length to reject
            ' parts of the wrong width.
            Return _hd_q2c_nbr & _od_ln_dsply_seq_nbr & _
                        _hd_sub_ln_itm_id & _hd_orig_shpschd_id
        End Get

        'set component parts to values in full factory order
        Set(ByVal Value As String)
            ' Same 8/3/2/2 split of a trimmed 15-character value as FactoryOrder's setter, so a
            ' value written here and read back through the getter comes out unchanged.
            Dim tFO As String = Value.Trim

            If tFO.Length = 15 Then
                Dim thd_q2c_nbr As String
                Dim tod_ln_dsply_seq_nbr As String
                Dim thd_sub_ln_itm_id As String
                Dim thd_orig_shpschd_id As String

                Try
                    thd_q2c_nbr = tFO.Substring(0, 8)
                    tod_ln_dsply_seq_nbr = tFO.Substring(8, 3)
                    thd_sub_ln_itm_id = tFO.Substring(11, 2)
                    thd_orig_shpschd_id = tFO.Substring(13, 2)

                    _hd_q2c_nbr = thd_q2c_nbr
                    _od_ln_dsply_seq_nbr = tod_ln_dsply_seq_nbr
                    _hd_sub_ln_itm_id = thd_sub_ln_itm_id
                    _hd_orig_shpschd_id = thd_orig_shpschd_id

                Catch ex As Exception
                    _hd_q2c_nbr = ""
                    _od_ln_dsply_seq_nbr = ""
                    _hd_sub_ln_itm_id = ""
                    _hd_orig_shpschd_id = ""
                    Exit Property
                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' True only when FOLineSLSS is 15 characters long, with 1-based positions 1-8 and 12-15 all
    ''' ASCII digits and positions 9-11, the line display sequence, ASCII letters or digits. For
    ''' example "1234567800A0001" passes, while "12345678-001-00" fails at the hyphen in position 9.
    ''' </summary>
    Public ReadOnly Property FOFormatValid() As Boolean
        Get
            Dim tatt As Char()
            Dim tchar As Char
            Dim cnt As Integer
            Try
                cnt = 0
                If Me.FOLineSLSS.Length <> 15 Then
                    Return False
                End If
                ' cnt is incremented before the test, so it holds the 1-based position of tchar.
                tatt = Me.FOLineSLSS.ToCharArray
                For Each tchar In tatt
                    cnt = cnt + 1
                    If 9 <= cnt And cnt <= 11 Then
                        ' In VB, And binds more tightly than Or, so this tests three separate
                        ' ranges: a digit, an upper-case letter or a lower-case letter.
                        If Not (Asc("0") <= Asc(tchar) And Asc(tchar) <= Asc("9") Or _
                            Asc("A") <= Asc(tchar) And Asc(tchar) <= Asc("Z") Or _
                            Asc("a") <= Asc(tchar) And Asc(tchar) <= Asc("z")) Then
                            Return False
                        End If
                    Else
                        If Not (Asc("0") <= Asc(tchar) And Asc(tchar) <= Asc("9")) Then
                            Return False
                        End If
                    End If
                Next
            Catch ex As Exception
                Return False
            End Try

            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the same unchecked concatenation as FOLineSLSS's getter, not the hyphenated
    ''' FactoryOrder form.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _hd_q2c_nbr + _od_ln_dsply_seq_nbr + _hd_sub_ln_itm_id + _hd_orig_shpschd_id
    End Function


End Class
