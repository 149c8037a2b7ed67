Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization


''' <summary>
''' All 47 non-nullable members make up the composite entity key, including quantities, prices
''' and dates. Two rows that agree on all 47 but differ only in nullable columns resolve to one
''' entity in a context: identity resolution returns the first one materialized for both.
''' DataContract with IsReference makes an instance that appears twice in a serialized graph
''' come back as one shared object, not two copies.
''' </summary>
<Serializable(), _
EdmEntityTypeAttribute(NamespaceName:="MDSS_dbmor_dModel", Name:="mdsbodtd"), _
DataContract(IsReference:=True)> _
Public Class mdsbodtd
    Inherits EntityObject

    ''' <summary>
    ''' Fills exactly the 47 key members. Their order has no effect, because each setter touches
    ''' only its own field. The 23 nullable members stay Nothing: will_advise_ind,
    ''' crdt_status_cd, the twenty shpsc_actn_status_cd_N members and crdt_ovrd_ind. The
    ''' instance is new and detached, so the notices raised here reach no context and record
    ''' nothing.
    ''' </summary>
    Public Shared Function Createmdsbodtd(q2c_nbr As String, bom_nbr As Int32, ln_itm As String, sub_ln_itm_id As String, shp_sched_id As String, load_dt As Date, tot_qty_ord As Int32, tot_qty_shpd As Int32, tot_bo_qty As Int32, tot_shpg_qty As Int32, tot_unfld_ord_qty As Int32, tot_qty_not_b4 As Int32, tot_qty_canc As Int32, categ_id As String, purch_id As String, terr_cd As String, shpg_loc As String, auth_eqp_unit_snp As Decimal, ln_cd As String, mfg_loc As String, unit_book_prc As Decimal, rpt_dt As String, inv_prof_loc As String, ext_book_prc As Decimal, ext_net_prc As Decimal, unit_net_prc As Decimal, prod_cd As String, srce_loc As String, tot_typ As String, drop_shp_ind As String, crdt_debt_cd As String, shpsc_actn_status As String, hold_ord_ind As String, ord_entry_dt As Date, catlg_nbr As String, unit_list_prc As Decimal, ext_list_prc As Decimal, rqst_dt As Date, not_b4_dt As Date, orig_prom_dt As Date, prgrs_pnt As String, curr_prom_dt As Date, cntry_cd As String, xb_ord_ind As String, carr_lead_tm_dy As Int16, prod_lead_tm_dy As Int16, bench_cd As String) As mdsbodtd
        ' New leaves every string field Nothing, every Int32, Int16 and Decimal field 0, every
        ' Date field at the Date default and crdt_status_cd without a value. Each assignment below
        ' is judged by its property's guard against those starting values. Within this method, the
        ' name mdsbodtd in member accesses refers to this local, not to the class.
        Dim mdsbodtd As New mdsbodtd()
        ' Every field still holds its type default here. A string argument of Nothing
        ' therefore compares equal to the field and never reaches SetValidValue, so the
        ' factory accepts Nothing for a key string without throwing. An argument of "" is
        ' skipped the same way and also leaves the field Nothing.
        mdsbodtd.q2c_nbr = q2c_nbr
        ' The factory assigns through the properties, not the fields, so each guard decides the
        ' outcome. A bom_nbr of 5 passes 0 <> 5, raises both notices and stores 5. A bom_nbr of 0
        ' fails the guard and leaves the same 0 with no notice.
        mdsbodtd.bom_nbr = bom_nbr
        ' Each key string is assigned exactly once here, starting from Nothing, so a Nothing
        ' argument never reaches SetValidValue and no ConstraintException can come out of this
        ' method. The same Nothing assigned later over "A" would throw.
        mdsbodtd.ln_itm = ln_itm
        ' A caller passing "" for sub_ln_itm_id or shp_sched_id gets back an object whose property
        ' reads Nothing, not an empty string.
        mdsbodtd.sub_ln_itm_id = sub_ln_itm_id
        mdsbodtd.shp_sched_id = shp_sched_id
        ' Date arguments equal to the Date default, and Int32, Int16 or Decimal arguments of
        ' 0, are skipped the same way. The field already holds those values, so only the
        ' notice is lost.
        mdsbodtd.load_dt = load_dt
        ' The seven Int32 counts are copied with no sign or range check, so -3 is stored exactly
        ' like 3 and becomes part of the key value.
        mdsbodtd.tot_qty_ord = tot_qty_ord
        mdsbodtd.tot_qty_shpd = tot_qty_shpd
        mdsbodtd.tot_bo_qty = tot_bo_qty
        mdsbodtd.tot_shpg_qty = tot_shpg_qty
        mdsbodtd.tot_unfld_ord_qty = tot_unfld_ord_qty
        mdsbodtd.tot_qty_not_b4 = tot_qty_not_b4
        mdsbodtd.tot_qty_canc = tot_qty_canc
        ' categ_id through shpg_loc use the same non-nullable string setters as the identifiers,
        ' with no trimming or length handling, so "X " keeps its trailing space.
        mdsbodtd.categ_id = categ_id
        mdsbodtd.purch_id = purch_id
        mdsbodtd.terr_cd = terr_cd
        mdsbodtd.shpg_loc = shpg_loc
        ' A Decimal argument keeps its own scale unless it equals zero. 2.50 passes 0 <> 2.50 and
        ' is stored with two fraction digits, while 0.00 is skipped and the field keeps the
        ' default 0 with none.
        mdsbodtd.auth_eqp_unit_snp = auth_eqp_unit_snp
        mdsbodtd.ln_cd = ln_cd
        mdsbodtd.mfg_loc = mfg_loc
        mdsbodtd.unit_book_prc = unit_book_prc
        ' Text that would not parse as a date is accepted for rpt_dt just as readily; nothing here
        ' converts or checks it.
        mdsbodtd.rpt_dt = rpt_dt
        mdsbodtd.inv_prof_loc = inv_prof_loc
        mdsbodtd.ext_book_prc = ext_book_prc
        mdsbodtd.ext_net_prc = ext_net_prc
        mdsbodtd.unit_net_prc = unit_net_prc
        mdsbodtd.prod_cd = prod_cd
        mdsbodtd.srce_loc = srce_loc
        ' tot_typ through hold_ord_ind are five String parameters in a row, so two of them swapped
        ' at a call site still compile and land in each other's key member.
        mdsbodtd.tot_typ = tot_typ
        mdsbodtd.drop_shp_ind = drop_shp_ind
        mdsbodtd.crdt_debt_cd = crdt_debt_cd
        mdsbodtd.shpsc_actn_status = shpsc_actn_status
        mdsbodtd.hold_ord_ind = hold_ord_ind
        ' ord_entry_dt, rqst_dt, not_b4_dt, orig_prom_dt and curr_prom_dt are set independently,
        ' so a not_b4_dt earlier than ord_entry_dt is accepted without complaint.
        mdsbodtd.ord_entry_dt = ord_entry_dt
        mdsbodtd.catlg_nbr = catlg_nbr
        ' unit_list_prc and ext_list_prc follow the Decimal trace at auth_eqp_unit_snp above, so a
        ' zero list price of any scale leaves its field at the plain default.
        mdsbodtd.unit_list_prc = unit_list_prc
        mdsbodtd.ext_list_prc = ext_list_prc
        mdsbodtd.rqst_dt = rqst_dt
        mdsbodtd.not_b4_dt = not_b4_dt
        mdsbodtd.orig_prom_dt = orig_prom_dt
        mdsbodtd.prgrs_pnt = prgrs_pnt
        mdsbodtd.curr_prom_dt = curr_prom_dt
        mdsbodtd.cntry_cd = cntry_cd
        mdsbodtd.xb_ord_ind = xb_ord_ind
        ' carr_lead_tm_dy and prod_lead_tm_dy are Int16, so each lies between -32768 and 32767,
        ' and neither is checked against the dates or the other counts.
        mdsbodtd.carr_lead_tm_dy = carr_lead_tm_dy
        mdsbodtd.prod_lead_tm_dy = prod_lead_tm_dy
        ' After bench_cd, every one of the 47 key fields holds either its argument or, where the
        ' guard skipped the argument, a default that equals it under the guard's own comparison.
        mdsbodtd.bench_cd = bench_cd
        ' None of the assignments above can reach the ConstraintException, and the object is
        ' returned without being added to any context, so inserting it is left to the caller.
        Return mdsbodtd
    End Function

    ''' <summary>
    ''' This and every other non-nullable member are part of the entity key. Once the entity is
    ''' attached to a context in the Unchanged or Modified state, Entity Framework rejects any
    ''' change to a key member with an InvalidOperationException instead of updating the row.
    ''' Such a value can differ only on an Added or detached instance.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property q2c_nbr() As String
        Get
            ' A new instance, or one built by the factory from Nothing or "", reads Nothing here
            ' even though the column is non-nullable. Callers that call string methods on the
            ' result need a Nothing check.
            Return Me._q2c_nbr
        End Get
        Set(value As String)
            ' VB's <> on strings treats Nothing and "" as equal. Assigning "" to a field that
            ' holds Nothing, or Nothing to a field that holds "", is skipped: no notice is
            ' raised and the null check below never runs. The guard also stops a repeated
            ' assignment of the same value from marking the column modified.
            If Me._q2c_nbr <> value Then
                ' The changing notice must come before the field is written so the change
                ' tracker can capture the original value. For a key member on an attached
                ' entity, this call is also where Entity Framework throws, before the field is
                ' touched.
                ReportPropertyChanging("q2c_nbr")
                ' False marks the column as non-nullable, so SetValidValue throws a
                ' ConstraintException for Nothing. When it throws, ReportPropertyChanging has
                ' already run and ReportPropertyChanged has not.
                Me._q2c_nbr = StructuralObject.SetValidValue(value, False)
                ' The changed notice comes after the write, so listeners and the tracker read
                ' the new value.
                ReportPropertyChanged("q2c_nbr")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Starts as Nothing on an instance made with New. Because of the Nothing/"" equality in
    ''' the setter, it can still be Nothing after "" was assigned.
    ''' </summary>
    Private _q2c_nbr As String

    ''' <summary>
    ''' Each of the 47 members the factory fills carries these same two flags, key True and nullable
    ''' False. DataMember puts bom_nbr into the DataContract form alongside them.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property bom_nbr() As Int32
        Get
            ' A fresh instance and one created with a bom_nbr of 0 both read 0, so the getter
            ' can't tell an unset number from a zero.
            Return Me._bom_nbr
        End Get
        Set(value As Int32)
            ' The Int32 comparison is exact and computes nothing, so a repeated 7 is skipped while
            ' 8 over 7 goes on to raise the notices.
            If Me._bom_nbr <> value Then
                ' Both notice calls pass the member name as a string, and the change tracker finds
                ' the member by that string. Renaming the property means changing both strings
                ' with it.
                ReportPropertyChanging("bom_nbr")
                ' A value type has no null to reject, so this SetValidValue overload takes no
                ' nullability flag and keeps the value as given. Zero and negative values are
                ' accepted.
                Me._bom_nbr = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("bom_nbr")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Within this class it is written only by the setter above, so every change to bom_nbr after
    ''' construction goes through the guard and the notices.
    ''' </summary>
    Private _bom_nbr As Int32

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property ln_itm() As String
        Get
            Return Me._ln_itm
        End Get
        Set(value As String)
            ' Whitespace counts in this comparison. "A" and "A " are different values, pass the
            ' guard and give different key values on this object.
            If Me._ln_itm <> value Then
                ReportPropertyChanging("ln_itm")
                ' The only input that gets this far and fails is Nothing over a non-empty value.
                ' With "7" stored, assigning Nothing throws from this call and the field still
                ' holds "7".
                Me._ln_itm = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("ln_itm")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Holds Nothing until a non-empty string is assigned. After that it can become "", since ""
    ''' over "7" passes the guard, but never Nothing again: Nothing over "7" throws, and Nothing
    ''' over "" is skipped.
    ''' </summary>
    Private _ln_itm As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property sub_ln_itm_id() As String
        Get
            ' sub_ln_itm_id, ln_itm, q2c_nbr and shp_sched_id are all key strings with no
            ' length or format check here. Any non-Nothing text, including "", is accepted and
            ' becomes part of the identity.
            Return Me._sub_ln_itm_id
        End Get
        Set(value As String)
            If Me._sub_ln_itm_id <> value Then
                ReportPropertyChanging("sub_ln_itm_id")
                Me._sub_ln_itm_id = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("sub_ln_itm_id")
            End If
        End Set
    End Property
    Private _sub_ln_itm_id As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property shp_sched_id() As String
        Get
            ' Returns the stored text as is; nothing trims or pads it on the way out.
            Return Me._shp_sched_id
        End Get
        Set(value As String)
            If Me._shp_sched_id <> value Then
                ReportPropertyChanging("shp_sched_id")
                Me._shp_sched_id = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("shp_sched_id")
            End If
        End Set
    End Property
    ''' <summary>
    ''' DataContractSerializer builds the object without running a constructor and then assigns each
    ''' data member through its property. A key string that arrives as null therefore meets a
    ''' Nothing field, is skipped by the guard, and raises no ConstraintException.
    ''' </summary>
    Private _shp_sched_id As String

    ''' <summary>
    ''' load_dt is a key member. A value that differs only in its time part identifies a
    ''' different entity.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property load_dt() As Date
        Get
            ' A fresh instance reads the Date default here, the same as when the factory is given
            ' that default, so the two cases can't be told apart.
            Return Me._load_dt
        End Get
        Set(value As Date)
            ' Date comparison is on ticks. Two values on the same day but with different times
            ' count as a change, and as different keys.
            If Me._load_dt <> value Then
                ' Only ticks are compared, so a value with the same ticks but a different Kind
                ' never reaches this notice, and the stored Kind stays as it was.
                ReportPropertyChanging("load_dt")
                ' The Date overload hands the value back as given, so whatever Date the caller
                ' built, including its Kind, is what gets stored.
                Me._load_dt = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("load_dt")
            End If
        End Set
    End Property
    Private _load_dt As Date

    ''' <summary>
    ''' No relation is enforced between the quantity members. Ordered, shipped, back-ordered,
    ''' shipping, unfilled, not-before and cancelled counts are each taken as given. A row with
    ''' 10 ordered, 4 shipped and 9 back-ordered is accepted. Each count is also a key member,
    ''' so on an attached entity it is as fixed as the identifiers.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property tot_qty_ord() As Int32
        Get
            ' A fresh instance reads 0. After the factory, the value is whatever was passed, with
            ' no adjustment.
            Return Me._tot_qty_ord
        End Get
        Set(value As Int32)
            ' 10 over 10 is skipped and 11 over 10 raises the notices. No arithmetic runs, so no
            ' Int32 overflow can arise in the setter.
            If Me._tot_qty_ord <> value Then
                ReportPropertyChanging("tot_qty_ord")
                ' SetValidValue hands the Int32 back as given, so a negative count such as -1 is
                ' stored.
                Me._tot_qty_ord = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("tot_qty_ord")
            End If
        End Set
    End Property
    Private _tot_qty_ord As Int32

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property tot_qty_shpd() As Int32
        Get
            ' Returns the stored count; it is never derived from tot_qty_ord or any other member.
            Return Me._tot_qty_shpd
        End Get
        Set(value As Int32)
            If Me._tot_qty_shpd <> value Then
                ReportPropertyChanging("tot_qty_shpd")
                Me._tot_qty_shpd = StructuralObject.SetValidValue(value)
                ' Only tot_qty_shpd is reported; no other count is recalculated or announced
                ' alongside it.
                ReportPropertyChanged("tot_qty_shpd")
            End If
        End Set
    End Property
    Private _tot_qty_shpd As Int32

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property tot_bo_qty() As Int32
        Get
            Return Me._tot_bo_qty
        End Get
        Set(value As Int32)
            ' The guard looks at tot_bo_qty alone and never at the other counts, so whether the
            ' new value fits them has no effect on whether it is stored.
            If Me._tot_bo_qty <> value Then
                ReportPropertyChanging("tot_bo_qty")
                Me._tot_bo_qty = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("tot_bo_qty")
            End If
        End Set
    End Property
    Private _tot_bo_qty As Int32

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property tot_shpg_qty() As Int32
        Get
            Return Me._tot_shpg_qty
        End Get
        Set(value As Int32)
            ' No other count is checked when tot_shpg_qty changes, so setting it to 0 while the
            ' other counts are positive is accepted.
            If Me._tot_shpg_qty <> value Then
                ReportPropertyChanging("tot_shpg_qty")
                Me._tot_shpg_qty = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("tot_shpg_qty")
            End If
        End Set
    End Property
    Private _tot_shpg_qty As Int32

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property tot_unfld_ord_qty() As Int32
        Get
            ' Returns the stored tot_unfld_ord_qty; it is not computed from the other counts.
            Return Me._tot_unfld_ord_qty
        End Get
        Set(value As Int32)
            If Me._tot_unfld_ord_qty <> value Then
                ReportPropertyChanging("tot_unfld_ord_qty")
                Me._tot_unfld_ord_qty = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("tot_unfld_ord_qty")
            End If
        End Set
    End Property
    Private _tot_unfld_ord_qty As Int32

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property tot_qty_not_b4() As Int32
        Get
            Return Me._tot_qty_not_b4
        End Get
        Set(value As Int32)
            ' tot_qty_not_b4 and not_b4_dt are separate key members; this setter neither reads nor
            ' changes the Date.
            If Me._tot_qty_not_b4 <> value Then
                ReportPropertyChanging("tot_qty_not_b4")
                Me._tot_qty_not_b4 = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("tot_qty_not_b4")
            End If
        End Set
    End Property
    Private _tot_qty_not_b4 As Int32

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property tot_qty_canc() As Int32
        Get
            Return Me._tot_qty_canc
        End Get
        Set(value As Int32)
            ' A tot_qty_canc larger than tot_qty_ord is stored as readily as a smaller one, since
            ' no comparison between the two runs.
            If Me._tot_qty_canc <> value Then
                ReportPropertyChanging("tot_qty_canc")
                Me._tot_qty_canc = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("tot_qty_canc")
            End If
        End Set
    End Property
    Private _tot_qty_canc As Int32

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property categ_id() As String
        Get
            ' Can read Nothing as well as text, for the same reasons as q2c_nbr.
            Return Me._categ_id
        End Get
        Set(value As String)
            ' Whitespace-only text such as " " is not equal to "" or Nothing under this
            ' comparison, so it passes the guard and is stored as a key value.
            If Me._categ_id <> value Then
                ReportPropertyChanging("categ_id")
                Me._categ_id = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("categ_id")
            End If
        End Set
    End Property
    Private _categ_id As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property purch_id() As String
        Get
            Return Me._purch_id
        End Get
        Set(value As String)
            ' An assignment of "" over a stored "P" passes the guard and stores "". The
            ' non-nullable check accepts it because it rejects only Nothing.
            If Me._purch_id <> value Then
                ReportPropertyChanging("purch_id")
                Me._purch_id = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("purch_id")
            End If
        End Set
    End Property
    Private _purch_id As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property terr_cd() As String
        Get
            Return Me._terr_cd
        End Get
        Set(value As String)
            ' Because the guard runs before the notices, assigning the terr_cd already held on an
            ' attached entity never reaches the key-change rejection and raises no exception.
            If Me._terr_cd <> value Then
                ReportPropertyChanging("terr_cd")
                Me._terr_cd = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("terr_cd")
            End If
        End Set
    End Property
    Private _terr_cd As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property shpg_loc() As String
        Get
            Return Me._shpg_loc
        End Get
        Set(value As String)
            ' shpg_loc, srce_loc, mfg_loc and inv_prof_loc are separate key members; no setter
            ' copies one into another.
            If Me._shpg_loc <> value Then
                ReportPropertyChanging("shpg_loc")
                Me._shpg_loc = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("shpg_loc")
            End If
        End Set
    End Property
    Private _shpg_loc As String

    ''' <summary>
    ''' Decimal &lt;&gt; compares numeric value, not scale. Assigning 1.00 over a stored 1.0 is
    ''' skipped, so the field keeps scale 1 and no notice fires. The same holds for every
    ''' Decimal price member.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property auth_eqp_unit_snp() As Decimal
        Get
            ' Returns the Decimal with the scale it was stored with, so a value set as 2.50 reads
            ' back and formats as 2.50.
            Return Me._auth_eqp_unit_snp
        End Get
        Set(value As Decimal)
            If Me._auth_eqp_unit_snp <> value Then
                ReportPropertyChanging("auth_eqp_unit_snp")
                ' The Decimal overload hands the value back as given; no rounding to a column
                ' scale takes place in this class.
                Me._auth_eqp_unit_snp = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("auth_eqp_unit_snp")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Starts at 0 with no fraction digits.
    ''' </summary>
    Private _auth_eqp_unit_snp As Decimal

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property ln_cd() As String
        Get
            Return Me._ln_cd
        End Get
        Set(value As String)
            ' ln_cd and ln_itm are separate key members; the class never derives one from the
            ' other.
            If Me._ln_cd <> value Then
                ReportPropertyChanging("ln_cd")
                Me._ln_cd = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("ln_cd")
            End If
        End Set
    End Property
    Private _ln_cd As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property mfg_loc() As String
        Get
            Return Me._mfg_loc
        End Get
        Set(value As String)
            If Me._mfg_loc <> value Then
                ReportPropertyChanging("mfg_loc")
                Me._mfg_loc = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("mfg_loc")
            End If
        End Set
    End Property
    Private _mfg_loc As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property unit_book_prc() As Decimal
        Get
            Return Me._unit_book_prc
        End Get
        Set(value As Decimal)
            ' The guard compares numbers, so 3.10 over 3.1 is skipped but 3.11 over 3.1 passes.
            ' The stored scale therefore comes from the last value that differed numerically.
            If Me._unit_book_prc <> value Then
                ReportPropertyChanging("unit_book_prc")
                Me._unit_book_prc = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("unit_book_prc")
            End If
        End Set
    End Property
    Private _unit_book_prc As Decimal

    ''' <summary>
    ''' rpt_dt is held as text, not as Date. It compares and sorts as a string, and Nothing is
    ''' rejected by the same non-nullable string check as the other key strings.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property rpt_dt() As String
        Get
            Return Me._rpt_dt
        End Get
        Set(value As String)
            ' As text, "01" and "1" differ to this guard and to the key.
            If Me._rpt_dt <> value Then
                ReportPropertyChanging("rpt_dt")
                Me._rpt_dt = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("rpt_dt")
            End If
        End Set
    End Property
    Private _rpt_dt As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property inv_prof_loc() As String
        Get
            Return Me._inv_prof_loc
        End Get
        Set(value As String)
            If Me._inv_prof_loc <> value Then
                ReportPropertyChanging("inv_prof_loc")
                Me._inv_prof_loc = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("inv_prof_loc")
            End If
        End Set
    End Property
    Private _inv_prof_loc As String

    ''' <summary>
    ''' Extended and unit prices are stored independently. Nothing here multiplies a unit price
    ''' by a quantity or checks that ext_book_prc, ext_net_prc and ext_list_prc agree with their
    ''' unit counterparts.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property ext_book_prc() As Decimal
        Get
            Return Me._ext_book_prc
        End Get
        Set(value As Decimal)
            ' A negative ext_book_prc such as -12.50 is accepted; nothing here restricts the sign
            ' of any price.
            If Me._ext_book_prc <> value Then
                ReportPropertyChanging("ext_book_prc")
                Me._ext_book_prc = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("ext_book_prc")
            End If
        End Set
    End Property
    Private _ext_book_prc As Decimal

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property ext_net_prc() As Decimal
        Get
            Return Me._ext_net_prc
        End Get
        Set(value As Decimal)
            ' ext_net_prc is not compared with ext_book_prc or ext_list_prc, so any ordering among
            ' the three is accepted.
            If Me._ext_net_prc <> value Then
                ReportPropertyChanging("ext_net_prc")
                Me._ext_net_prc = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("ext_net_prc")
            End If
        End Set
    End Property
    Private _ext_net_prc As Decimal

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property unit_net_prc() As Decimal
        Get
            Return Me._unit_net_prc
        End Get
        Set(value As Decimal)
            ' Since Decimal equality ignores scale, 1.0 and 1.00 are the same unit_net_prc
            ' wherever Decimal values are compared.
            If Me._unit_net_prc <> value Then
                ReportPropertyChanging("unit_net_prc")
                Me._unit_net_prc = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("unit_net_prc")
            End If
        End Set
    End Property
    Private _unit_net_prc As Decimal

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property prod_cd() As String
        Get
            Return Me._prod_cd
        End Get
        Set(value As String)
            ' prod_cd and catlg_nbr are independent key members; neither setter reads or changes
            ' the other.
            If Me._prod_cd <> value Then
                ReportPropertyChanging("prod_cd")
                Me._prod_cd = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("prod_cd")
            End If
        End Set
    End Property
    Private _prod_cd As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property srce_loc() As String
        Get
            Return Me._srce_loc
        End Get
        Set(value As String)
            If Me._srce_loc <> value Then
                ReportPropertyChanging("srce_loc")
                Me._srce_loc = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("srce_loc")
            End If
        End Set
    End Property
    Private _srce_loc As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property tot_typ() As String
        Get
            Return Me._tot_typ
        End Get
        Set(value As String)
            If Me._tot_typ <> value Then
                ReportPropertyChanging("tot_typ")
                Me._tot_typ = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("tot_typ")
            End If
        End Set
    End Property
    Private _tot_typ As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property drop_shp_ind() As String
        Get
            Return Me._drop_shp_ind
        End Get
        Set(value As String)
            ' Any text is accepted here, as for hold_ord_ind and xb_ord_ind. Nothing limits these
            ' members to a fixed set of values or to one character.
            If Me._drop_shp_ind <> value Then
                ReportPropertyChanging("drop_shp_ind")
                Me._drop_shp_ind = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("drop_shp_ind")
            End If
        End Set
    End Property
    Private _drop_shp_ind As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property crdt_debt_cd() As String
        Get
            Return Me._crdt_debt_cd
        End Get
        Set(value As String)
            ' crdt_debt_cd here and the nullable crdt_status_cd and crdt_ovrd_ind below are
            ' separate members; none of their setters reads another.
            If Me._crdt_debt_cd <> value Then
                ReportPropertyChanging("crdt_debt_cd")
                Me._crdt_debt_cd = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("crdt_debt_cd")
            End If
        End Set
    End Property
    Private _crdt_debt_cd As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status() As String
        Get
            Return Me._shpsc_actn_status
        End Get
        Set(value As String)
            ' The numbered shpsc_actn_status_cd_N members further down are separate nullable
            ' columns. This key member is neither read nor written by their setters.
            If Me._shpsc_actn_status <> value Then
                ReportPropertyChanging("shpsc_actn_status")
                Me._shpsc_actn_status = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("shpsc_actn_status")
            End If
        End Set
    End Property
    Private _shpsc_actn_status As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property hold_ord_ind() As String
        Get
            Return Me._hold_ord_ind
        End Get
        Set(value As String)
            If Me._hold_ord_ind <> value Then
                ReportPropertyChanging("hold_ord_ind")
                Me._hold_ord_ind = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("hold_ord_ind")
            End If
        End Set
    End Property
    Private _hold_ord_ind As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property ord_entry_dt() As Date
        Get
            ' Returns the full Date with its time, which the guard and the key both use, so
            ' callers comparing only days must drop the time themselves.
            Return Me._ord_entry_dt
        End Get
        Set(value As Date)
            ' A Date with the same day and time but a different Kind is skipped here, just as for
            ' load_dt, so a Local value stays Local after a Utc value with equal ticks is
            ' assigned.
            If Me._ord_entry_dt <> value Then
                ReportPropertyChanging("ord_entry_dt")
                Me._ord_entry_dt = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("ord_entry_dt")
            End If
        End Set
    End Property
    Private _ord_entry_dt As Date

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property catlg_nbr() As String
        Get
            Return Me._catlg_nbr
        End Get
        Set(value As String)
            If Me._catlg_nbr <> value Then
                ReportPropertyChanging("catlg_nbr")
                Me._catlg_nbr = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("catlg_nbr")
            End If
        End Set
    End Property
    Private _catlg_nbr As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property unit_list_prc() As Decimal
        Get
            Return Me._unit_list_prc
        End Get
        Set(value As Decimal)
            If Me._unit_list_prc <> value Then
                ReportPropertyChanging("unit_list_prc")
                ' The value lands in the field unrounded, so 1.005 is stored with three fraction
                ' digits.
                Me._unit_list_prc = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("unit_list_prc")
            End If
        End Set
    End Property
    Private _unit_list_prc As Decimal

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property ext_list_prc() As Decimal
        Get
            Return Me._ext_list_prc
        End Get
        Set(value As Decimal)
            If Me._ext_list_prc <> value Then
                ReportPropertyChanging("ext_list_prc")
                Me._ext_list_prc = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("ext_list_prc")
            End If
        End Set
    End Property
    Private _ext_list_prc As Decimal

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property rqst_dt() As Date
        Get
            Return Me._rqst_dt
        End Get
        Set(value As Date)
            ' No relation to not_b4_dt or any other Date member is checked before the notices run.
            If Me._rqst_dt <> value Then
                ReportPropertyChanging("rqst_dt")
                Me._rqst_dt = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("rqst_dt")
            End If
        End Set
    End Property
    Private _rqst_dt As Date

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property not_b4_dt() As Date
        Get
            ' Nothing keeps not_b4_dt after rqst_dt or before curr_prom_dt; each Date getter just
            ' returns its own field.
            Return Me._not_b4_dt
        End Get
        Set(value As Date)
            If Me._not_b4_dt <> value Then
                ReportPropertyChanging("not_b4_dt")
                Me._not_b4_dt = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("not_b4_dt")
            End If
        End Set
    End Property
    Private _not_b4_dt As Date

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property orig_prom_dt() As Date
        Get
            ' orig_prom_dt is not kept in step with curr_prom_dt. Setting one leaves the other as
            ' it was, both here and in the factory.
            Return Me._orig_prom_dt
        End Get
        Set(value As Date)
            If Me._orig_prom_dt <> value Then
                ReportPropertyChanging("orig_prom_dt")
                Me._orig_prom_dt = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("orig_prom_dt")
            End If
        End Set
    End Property
    Private _orig_prom_dt As Date

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property prgrs_pnt() As String
        Get
            Return Me._prgrs_pnt
        End Get
        Set(value As String)
            ' prgrs_pnt takes any text; it is not tied to a Date member, even though it sits
            ' between two in the factory's parameter list.
            If Me._prgrs_pnt <> value Then
                ReportPropertyChanging("prgrs_pnt")
                Me._prgrs_pnt = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("prgrs_pnt")
            End If
        End Set
    End Property
    Private _prgrs_pnt As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property curr_prom_dt() As Date
        Get
            Return Me._curr_prom_dt
        End Get
        Set(value As Date)
            ' Moving curr_prom_dt earlier or later is treated alike; the guard checks only that
            ' the value differs.
            If Me._curr_prom_dt <> value Then
                ReportPropertyChanging("curr_prom_dt")
                Me._curr_prom_dt = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("curr_prom_dt")
            End If
        End Set
    End Property
    Private _curr_prom_dt As Date

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property cntry_cd() As String
        Get
            Return Me._cntry_cd
        End Get
        Set(value As String)
            ' No length or case rule is applied to cntry_cd, so "ab" and "AB" are both accepted as
            ' given.
            If Me._cntry_cd <> value Then
                ReportPropertyChanging("cntry_cd")
                Me._cntry_cd = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("cntry_cd")
            End If
        End Set
    End Property
    Private _cntry_cd As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property xb_ord_ind() As String
        Get
            Return Me._xb_ord_ind
        End Get
        Set(value As String)
            If Me._xb_ord_ind <> value Then
                ReportPropertyChanging("xb_ord_ind")
                Me._xb_ord_ind = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("xb_ord_ind")
            End If
        End Set
    End Property
    Private _xb_ord_ind As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property carr_lead_tm_dy() As Int16
        Get
            ' Returns the Int16 as stored. A fresh instance reads 0, the same as a day count of 0
            ' passed to the factory.
            Return Me._carr_lead_tm_dy
        End Get
        Set(value As Int16)
            If Me._carr_lead_tm_dy <> value Then
                ReportPropertyChanging("carr_lead_tm_dy")
                ' SetValidValue hands the Int16 back as given, so -1 is stored as readily as 1.
                Me._carr_lead_tm_dy = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("carr_lead_tm_dy")
            End If
        End Set
    End Property
    Private _carr_lead_tm_dy As Int16

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property prod_lead_tm_dy() As Int16
        Get
            ' Returns the stored Int16; it is not added to carr_lead_tm_dy or applied to any Date
            ' member in this class.
            Return Me._prod_lead_tm_dy
        End Get
        Set(value As Int16)
            ' Int16 <> compares exact values, so 5 over 5 is skipped and 6 over 5 raises the
            ' notices.
            If Me._prod_lead_tm_dy <> value Then
                ReportPropertyChanging("prod_lead_tm_dy")
                Me._prod_lead_tm_dy = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("prod_lead_tm_dy")
            End If
        End Set
    End Property
    Private _prod_lead_tm_dy As Int16

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
    DataMemberAttribute()> _
    Public Property bench_cd() As String
        Get
            Return Me._bench_cd
        End Get
        Set(value As String)
            If Me._bench_cd <> value Then
                ReportPropertyChanging("bench_cd")
                Me._bench_cd = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("bench_cd")
            End If
        End Set
    End Property
    Private _bench_cd As String

    ''' <summary>
    ''' From here on, members are nullable and outside the key. They may change on an attached
    ''' entity, and the factory leaves them unset.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property will_advise_ind() As String
        Get
            ' A new instance, including one from the factory, reads Nothing here. The getter
            ' converts nothing, so Nothing and "" come back exactly as stored.
            Return Me._will_advise_ind
        End Get
        Set(value As String)
            ' Nullable members have no equality guard. Every assignment, even of the value
            ' already held, raises both notices. On an attached entity that marks the column
            ' modified, so it goes into the next update.
            ReportPropertyChanging("will_advise_ind")
            ' True lets Nothing through. An empty string is kept as given and stays distinct
            ' from Nothing when written, even though the key setters' comparison treats the
            ' two alike.
            Me._will_advise_ind = StructuralObject.SetValidValue(value, True)
            ' With no guard, this notice also fires for Nothing over Nothing, so a handler that
            ' counts notices counts no-op assignments too.
            ReportPropertyChanged("will_advise_ind")
        End Set
    End Property
    ''' <summary>
    ''' Unlike the key string fields, this one can hold "" or Nothing, and either can replace the
    ''' other, since old and new are never compared.
    ''' </summary>
    Private _will_advise_ind As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property crdt_status_cd() As Nullable(Of Int16)
        Get
            ' With no value, the getter returns a Nullable whose HasValue is False. Reading .Value
            ' on it throws InvalidOperationException, so callers test HasValue first.
            Return Me._crdt_status_cd
        End Get
        Set(value As Nullable(Of Int16))
            ' 0 and Nothing are distinct here: assigning 0 stores HasValue True with value 0. On
            ' the key Int16 members, a 0 can't be told apart from unset.
            ReportPropertyChanging("crdt_status_cd")
            ' The Nullable overload passes Nothing through unchanged. No flag is needed,
            ' because the type itself allows null.
            Me._crdt_status_cd = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("crdt_status_cd")
        End Set
    End Property
    ''' <summary>
    ''' When it has a value, that value lies between -32768 and 32767, like the key Int16 members.
    ''' </summary>
    Private _crdt_status_cd As Nullable(Of Int16)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_1() As String
        Get
            Return Me._shpsc_actn_status_cd_1
        End Get
        Set(value As String)
            ' The notice name carries the member's own suffix, so a listener tells
            ' shpsc_actn_status_cd_1 from shpsc_actn_status_cd_10 by the string alone.
            ReportPropertyChanging("shpsc_actn_status_cd_1")
            ' Clearing this member after it held "x" is accepted, unlike the key strings, where
            ' the same step throws a ConstraintException.
            Me._shpsc_actn_status_cd_1 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_1")
        End Set
    End Property
    Private _shpsc_actn_status_cd_1 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_2() As String
        Get
            Return Me._shpsc_actn_status_cd_2
        End Get
        Set(value As String)
            ' Filling members 1 through 20 takes twenty separate assignments and raises forty
            ' notices, since each setter sends one changing and one changed notice with no guard.
            ReportPropertyChanging("shpsc_actn_status_cd_2")
            Me._shpsc_actn_status_cd_2 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_2")
        End Set
    End Property
    Private _shpsc_actn_status_cd_2 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_3() As String
        Get
            Return Me._shpsc_actn_status_cd_3
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_3")
            ' Nothing keeps the numbered members packed or in order: member 3 can hold a value
            ' while 1 and 2 stay Nothing.
            Me._shpsc_actn_status_cd_3 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_3")
        End Set
    End Property
    Private _shpsc_actn_status_cd_3 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_4() As String
        Get
            Return Me._shpsc_actn_status_cd_4
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_4")
            Me._shpsc_actn_status_cd_4 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_4")
        End Set
    End Property
    Private _shpsc_actn_status_cd_4 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_5() As String
        Get
            Return Me._shpsc_actn_status_cd_5
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_5")
            Me._shpsc_actn_status_cd_5 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_5")
        End Set
    End Property
    ''' <summary>
    ''' A field per number means the DataContract form carries twenty separate elements rather than
    ''' one list.
    ''' </summary>
    Private _shpsc_actn_status_cd_5 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_6() As String
        Get
            Return Me._shpsc_actn_status_cd_6
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_6")
            ' With True, SetValidValue accepts every string, so once the changing notice returns,
            ' the write and the changed notice follow.
            Me._shpsc_actn_status_cd_6 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_6")
        End Set
    End Property
    Private _shpsc_actn_status_cd_6 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_7() As String
        Get
            Return Me._shpsc_actn_status_cd_7
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_7")
            Me._shpsc_actn_status_cd_7 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_7")
        End Set
    End Property
    Private _shpsc_actn_status_cd_7 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_8() As String
        Get
            Return Me._shpsc_actn_status_cd_8
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_8")
            Me._shpsc_actn_status_cd_8 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_8")
        End Set
    End Property
    Private _shpsc_actn_status_cd_8 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_9() As String
        Get
            Return Me._shpsc_actn_status_cd_9
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_9")
            Me._shpsc_actn_status_cd_9 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_9")
        End Set
    End Property
    Private _shpsc_actn_status_cd_9 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_10() As String
        Get
            Return Me._shpsc_actn_status_cd_10
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_10")
            ' DataContractSerializer writes members without an Order in name order, so
            ' shpsc_actn_status_cd_10 through shpsc_actn_status_cd_19 come before
            ' shpsc_actn_status_cd_2 in the serialized output.
            Me._shpsc_actn_status_cd_10 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_10")
        End Set
    End Property
    Private _shpsc_actn_status_cd_10 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_11() As String
        Get
            Return Me._shpsc_actn_status_cd_11
        End Get
        Set(value As String)
            ' The key-change rejection does not apply here, since the member is outside the key.
            ' Assigning it on an attached entity in the Unchanged state moves the entity to
            ' Modified.
            ReportPropertyChanging("shpsc_actn_status_cd_11")
            Me._shpsc_actn_status_cd_11 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_11")
        End Set
    End Property
    Private _shpsc_actn_status_cd_11 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_12() As String
        Get
            Return Me._shpsc_actn_status_cd_12
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_12")
            Me._shpsc_actn_status_cd_12 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_12")
        End Set
    End Property
    Private _shpsc_actn_status_cd_12 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_13() As String
        Get
            Return Me._shpsc_actn_status_cd_13
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_13")
            Me._shpsc_actn_status_cd_13 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_13")
        End Set
    End Property
    Private _shpsc_actn_status_cd_13 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_14() As String
        Get
            Return Me._shpsc_actn_status_cd_14
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_14")
            Me._shpsc_actn_status_cd_14 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_14")
        End Set
    End Property
    Private _shpsc_actn_status_cd_14 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_15() As String
        Get
            Return Me._shpsc_actn_status_cd_15
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_15")
            Me._shpsc_actn_status_cd_15 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_15")
        End Set
    End Property
    Private _shpsc_actn_status_cd_15 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_16() As String
        Get
            Return Me._shpsc_actn_status_cd_16
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_16")
            Me._shpsc_actn_status_cd_16 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_16")
        End Set
    End Property
    Private _shpsc_actn_status_cd_16 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_17() As String
        Get
            Return Me._shpsc_actn_status_cd_17
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_17")
            Me._shpsc_actn_status_cd_17 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_17")
        End Set
    End Property
    Private _shpsc_actn_status_cd_17 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_18() As String
        Get
            Return Me._shpsc_actn_status_cd_18
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_18")
            Me._shpsc_actn_status_cd_18 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_18")
        End Set
    End Property
    Private _shpsc_actn_status_cd_18 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_19() As String
        Get
            Return Me._shpsc_actn_status_cd_19
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_19")
            Me._shpsc_actn_status_cd_19 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_19")
        End Set
    End Property
    Private _shpsc_actn_status_cd_19 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property shpsc_actn_status_cd_20() As String
        Get
            Return Me._shpsc_actn_status_cd_20
        End Get
        Set(value As String)
            ReportPropertyChanging("shpsc_actn_status_cd_20")
            ' On an attached entity, code that assigns all twenty numbered members before each
            ' save marks all twenty modified, even those whose values didn't change.
            Me._shpsc_actn_status_cd_20 = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("shpsc_actn_status_cd_20")
        End Set
    End Property
    Private _shpsc_actn_status_cd_20 As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
    DataMemberAttribute()> _
    Public Property crdt_ovrd_ind() As String
        Get
            ' A new instance reads Nothing here, and DataContract serialization still writes the
            ' member, since DataMember leaves EmitDefaultValue at its default.
            Return Me._crdt_ovrd_ind
        End Get
        Set(value As String)
            ReportPropertyChanging("crdt_ovrd_ind")
            Me._crdt_ovrd_ind = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("crdt_ovrd_ind")
        End Set
    End Property
    ''' <summary>
    ''' Binary serialization under the Serializable attribute copies this and every other field
    ''' directly, so it bypasses the setters, their guards and the notices.
    ''' </summary>
    Private _crdt_ovrd_ind As String

End Class
