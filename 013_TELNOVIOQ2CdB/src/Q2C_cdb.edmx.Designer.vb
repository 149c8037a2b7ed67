Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

#Region "Entities"

<EdmEntityTypeAttribute(NamespaceName:="MDSS_dbmor_dModel", Name:="mdsbodq2c")>
<Serializable()>
<DataContractAttribute(IsReference:=True)>
Partial Public Class mdsbodq2c
    Inherits EntityObject

#Region "Factory Method"
    ''' <summary>
    ''' Create a new mdsbodq2c object.
    ''' </summary>
    ''' <param name="q2c_nbr">Initial value of the q2c_nbr property.</param>
    ''' <param name="bom_nbr">Initial value of the bom_nbr property.</param>
    ''' <param name="ln_itm">Initial value of the ln_itm property.</param>
    ''' <param name="sub_ln_itm_id">Initial value of the sub_ln_itm_id property.</param>
    ''' <param name="shp_sched_id">Initial value of the shp_sched_id property.</param>
    ''' <param name="cntry_cd">Initial value of the cntry_cd property.</param>
    ''' <param name="load_dt">Initial value of the load_dt property.</param>
    ''' <param name="carr_lead_tm_dy">Initial value of the carr_lead_tm_dy property.</param>
    ''' <param name="shpg_loc">Initial value of the shpg_loc property.</param>
    ''' <param name="prod_lead_tm_dy">Initial value of the prod_lead_tm_dy property.</param>
    ''' <param name="ln_cd">Initial value of the ln_cd property.</param>
    ''' <param name="ext_net_prc">Initial value of the ext_net_prc property.</param>
    ''' <param name="srce_loc">Initial value of the srce_loc property.</param>
    ''' <param name="ord_entry_dt">Initial value of the ord_entry_dt property.</param>
    ''' <param name="purch_id">Initial value of the purch_id property.</param>
    ''' <param name="orig_prom_dt">Initial value of the orig_prom_dt property.</param>
    ''' <param name="curr_prom_dt">Initial value of the curr_prom_dt property.</param>
    ''' <param name="ext_list_prc">Initial value of the ext_list_prc property.</param>
    ''' <param name="tot_unfld_ord_qty">Initial value of the tot_unfld_ord_qty property.</param>
    ''' <param name="catlg_nbr">Initial value of the catlg_nbr property.</param>
    ''' <param name="purch_po_nbr">Initial value of the purch_po_nbr property.</param>
    ''' <param name="rqst_dt">Initial value of the rqst_dt property.</param>
    ''' <param name="propsl_base_ind">Initial value of the propsl_base_ind property.</param>
    ''' <param name="terr_cd">Initial value of the terr_cd property.</param>
    ''' <param name="not_b4_dt">Initial value of the not_b4_dt property.</param>
    ''' <param name="prpsl_nm">Initial value of the prpsl_nm property.</param>
    ''' <param name="hold_ord_ind">Initial value of the hold_ord_ind property.</param>
    ''' <param name="q2c_intrnl_id">Initial value of the q2c_intrnl_id property.</param>
    Public Shared Function Createmdsbodq2c(q2c_nbr As String, bom_nbr As Integer, ln_itm As String, sub_ln_itm_id As String, shp_sched_id As String, cntry_cd As String, load_dt As Date, carr_lead_tm_dy As Short, shpg_loc As String, prod_lead_tm_dy As Short, ln_cd As String, ext_net_prc As Decimal, srce_loc As String, ord_entry_dt As Date, purch_id As String, orig_prom_dt As Date, curr_prom_dt As Date, ext_list_prc As Decimal, tot_unfld_ord_qty As Integer, catlg_nbr As String, purch_po_nbr As String, rqst_dt As Date, propsl_base_ind As String, terr_cd As String, not_b4_dt As Date, prpsl_nm As String, hold_ord_ind As String, q2c_intrnl_id As String) As mdsbodq2c
        Dim mdsbodq2c As New mdsbodq2c()
        mdsbodq2c.q2c_nbr = q2c_nbr
        mdsbodq2c.bom_nbr = bom_nbr
        mdsbodq2c.ln_itm = ln_itm
        mdsbodq2c.sub_ln_itm_id = sub_ln_itm_id
        mdsbodq2c.shp_sched_id = shp_sched_id
        mdsbodq2c.cntry_cd = cntry_cd
        mdsbodq2c.load_dt = load_dt
        mdsbodq2c.carr_lead_tm_dy = carr_lead_tm_dy
        mdsbodq2c.shpg_loc = shpg_loc
        mdsbodq2c.prod_lead_tm_dy = prod_lead_tm_dy
        mdsbodq2c.ln_cd = ln_cd
        mdsbodq2c.ext_net_prc = ext_net_prc
        mdsbodq2c.srce_loc = srce_loc
        mdsbodq2c.ord_entry_dt = ord_entry_dt
        mdsbodq2c.purch_id = purch_id
        mdsbodq2c.orig_prom_dt = orig_prom_dt
        mdsbodq2c.curr_prom_dt = curr_prom_dt
        mdsbodq2c.ext_list_prc = ext_list_prc
        mdsbodq2c.tot_unfld_ord_qty = tot_unfld_ord_qty
        mdsbodq2c.catlg_nbr = catlg_nbr
        mdsbodq2c.purch_po_nbr = purch_po_nbr
        mdsbodq2c.rqst_dt = rqst_dt
        mdsbodq2c.propsl_base_ind = propsl_base_ind
        mdsbodq2c.terr_cd = terr_cd
        mdsbodq2c.not_b4_dt = not_b4_dt
        mdsbodq2c.prpsl_nm = prpsl_nm
        mdsbodq2c.hold_ord_ind = hold_ord_ind
        mdsbodq2c.q2c_intrnl_id = q2c_intrnl_id
        Return mdsbodq2c
    End Function
#End Region

#Region "Primitive Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property q2c_nbr() As String
        Get
            Return _q2c_nbr
        End Get
        Set(value As String)
            If _q2c_nbr <> value Then
                ReportPropertyChanging("q2c_nbr")
                _q2c_nbr = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("q2c_nbr")
            End If
        End Set
    End Property
    Private _q2c_nbr As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property bom_nbr() As Integer
        Get
            Return _bom_nbr
        End Get
        Set(value As Integer)
            If _bom_nbr <> value Then
                ReportPropertyChanging("bom_nbr")
                _bom_nbr = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("bom_nbr")
            End If
        End Set
    End Property
    Private _bom_nbr As Integer

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ln_itm() As String
        Get
            Return _ln_itm
        End Get
        Set(value As String)
            If _ln_itm <> value Then
                ReportPropertyChanging("ln_itm")
                _ln_itm = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("ln_itm")
            End If
        End Set
    End Property
    Private _ln_itm As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property sub_ln_itm_id() As String
        Get
            Return _sub_ln_itm_id
        End Get
        Set(value As String)
            If _sub_ln_itm_id <> value Then
                ReportPropertyChanging("sub_ln_itm_id")
                _sub_ln_itm_id = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("sub_ln_itm_id")
            End If
        End Set
    End Property
    Private _sub_ln_itm_id As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property shp_sched_id() As String
        Get
            Return _shp_sched_id
        End Get
        Set(value As String)
            If _shp_sched_id <> value Then
                ReportPropertyChanging("shp_sched_id")
                _shp_sched_id = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("shp_sched_id")
            End If
        End Set
    End Property
    Private _shp_sched_id As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property cntry_cd() As String
        Get
            Return _cntry_cd
        End Get
        Set(value As String)
            If _cntry_cd <> value Then
                ReportPropertyChanging("cntry_cd")
                _cntry_cd = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("cntry_cd")
            End If
        End Set
    End Property
    Private _cntry_cd As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property orig_onsite_dt() As Nullable(Of Date)
        Get
            Return _orig_onsite_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("orig_onsite_dt")
            _orig_onsite_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("orig_onsite_dt")
        End Set
    End Property
    Private _orig_onsite_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property curr_onsite_dt() As Nullable(Of Date)
        Get
            Return _curr_onsite_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("curr_onsite_dt")
            _curr_onsite_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("curr_onsite_dt")
        End Set
    End Property
    Private _curr_onsite_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property actl_onsite_dt() As Nullable(Of Date)
        Get
            Return _actl_onsite_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("actl_onsite_dt")
            _actl_onsite_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("actl_onsite_dt")
        End Set
    End Property
    Private _actl_onsite_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property orig_appdrw_sent_dt() As Nullable(Of Date)
        Get
            Return _orig_appdrw_sent_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("orig_appdrw_sent_dt")
            _orig_appdrw_sent_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("orig_appdrw_sent_dt")
        End Set
    End Property
    Private _orig_appdrw_sent_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property curr_appdrw_sent_dt() As Nullable(Of Date)
        Get
            Return _curr_appdrw_sent_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("curr_appdrw_sent_dt")
            _curr_appdrw_sent_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("curr_appdrw_sent_dt")
        End Set
    End Property
    Private _curr_appdrw_sent_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property actl_appdrw_sent_dt() As Nullable(Of Date)
        Get
            Return _actl_appdrw_sent_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("actl_appdrw_sent_dt")
            _actl_appdrw_sent_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("actl_appdrw_sent_dt")
        End Set
    End Property
    Private _actl_appdrw_sent_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property orig_appdrw_rtn_dt() As Nullable(Of Date)
        Get
            Return _orig_appdrw_rtn_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("orig_appdrw_rtn_dt")
            _orig_appdrw_rtn_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("orig_appdrw_rtn_dt")
        End Set
    End Property
    Private _orig_appdrw_rtn_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property curr_appdrw_rtn_dt() As Nullable(Of Date)
        Get
            Return _curr_appdrw_rtn_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("curr_appdrw_rtn_dt")
            _curr_appdrw_rtn_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("curr_appdrw_rtn_dt")
        End Set
    End Property
    Private _curr_appdrw_rtn_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property actl_appdrw_rtn_dt() As Nullable(Of Date)
        Get
            Return _actl_appdrw_rtn_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("actl_appdrw_rtn_dt")
            _actl_appdrw_rtn_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("actl_appdrw_rtn_dt")
        End Set
    End Property
    Private _actl_appdrw_rtn_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property prod_info_cmpl_dt() As Nullable(Of Date)
        Get
            Return _prod_info_cmpl_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("prod_info_cmpl_dt")
            _prod_info_cmpl_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("prod_info_cmpl_dt")
        End Set
    End Property
    Private _prod_info_cmpl_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property rls_dt() As Nullable(Of Date)
        Get
            Return _rls_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("rls_dt")
            _rls_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("rls_dt")
        End Set
    End Property
    Private _rls_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property carr_pkup_dt() As Nullable(Of Date)
        Get
            Return _carr_pkup_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("carr_pkup_dt")
            _carr_pkup_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("carr_pkup_dt")
        End Set
    End Property
    Private _carr_pkup_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property unit_matl_cost() As Nullable(Of Double)
        Get
            Return _unit_matl_cost
        End Get
        Set(value As Nullable(Of Double))
            ReportPropertyChanging("unit_matl_cost")
            _unit_matl_cost = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("unit_matl_cost")
        End Set
    End Property
    Private _unit_matl_cost As Nullable(Of Double)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property unit_labor_cost() As Nullable(Of Double)
        Get
            Return _unit_labor_cost
        End Get
        Set(value As Nullable(Of Double))
            ReportPropertyChanging("unit_labor_cost")
            _unit_labor_cost = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("unit_labor_cost")
        End Set
    End Property
    Private _unit_labor_cost As Nullable(Of Double)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property unit_fix_brdn_cost() As Nullable(Of Double)
        Get
            Return _unit_fix_brdn_cost
        End Get
        Set(value As Nullable(Of Double))
            ReportPropertyChanging("unit_fix_brdn_cost")
            _unit_fix_brdn_cost = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("unit_fix_brdn_cost")
        End Set
    End Property
    Private _unit_fix_brdn_cost As Nullable(Of Double)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property unit_var_brdn_cost() As Nullable(Of Double)
        Get
            Return _unit_var_brdn_cost
        End Get
        Set(value As Nullable(Of Double))
            ReportPropertyChanging("unit_var_brdn_cost")
            _unit_var_brdn_cost = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("unit_var_brdn_cost")
        End Set
    End Property
    Private _unit_var_brdn_cost As Nullable(Of Double)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property curr_unit_list_prc() As Nullable(Of Double)
        Get
            Return _curr_unit_list_prc
        End Get
        Set(value As Nullable(Of Double))
            ReportPropertyChanging("curr_unit_list_prc")
            _curr_unit_list_prc = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("curr_unit_list_prc")
        End Set
    End Property
    Private _curr_unit_list_prc As Nullable(Of Double)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property unit_markup_cost() As Nullable(Of Double)
        Get
            Return _unit_markup_cost
        End Get
        Set(value As Nullable(Of Double))
            ReportPropertyChanging("unit_markup_cost")
            _unit_markup_cost = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("unit_markup_cost")
        End Set
    End Property
    Private _unit_markup_cost As Nullable(Of Double)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property unit_purch_cost() As Nullable(Of Double)
        Get
            Return _unit_purch_cost
        End Get
        Set(value As Nullable(Of Double))
            ReportPropertyChanging("unit_purch_cost")
            _unit_purch_cost = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("unit_purch_cost")
        End Set
    End Property
    Private _unit_purch_cost As Nullable(Of Double)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property unit_mfg_brdn_cost() As Nullable(Of Double)
        Get
            Return _unit_mfg_brdn_cost
        End Get
        Set(value As Nullable(Of Double))
            ReportPropertyChanging("unit_mfg_brdn_cost")
            _unit_mfg_brdn_cost = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("unit_mfg_brdn_cost")
        End Set
    End Property
    Private _unit_mfg_brdn_cost As Nullable(Of Double)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property lqdt_dmg_ind() As String
        Get
            Return _lqdt_dmg_ind
        End Get
        Set(value As String)
            ReportPropertyChanging("lqdt_dmg_ind")
            _lqdt_dmg_ind = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("lqdt_dmg_ind")
        End Set
    End Property
    Private _lqdt_dmg_ind As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property commit_shp_rqstd() As String
        Get
            Return _commit_shp_rqstd
        End Get
        Set(value As String)
            ReportPropertyChanging("commit_shp_rqstd")
            _commit_shp_rqstd = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("commit_shp_rqstd")
        End Set
    End Property
    Private _commit_shp_rqstd As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property shpd_dt() As Nullable(Of Date)
        Get
            Return _shpd_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("shpd_dt")
            _shpd_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("shpd_dt")
        End Set
    End Property
    Private _shpd_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property insd_sprt_nm() As String
        Get
            Return _insd_sprt_nm
        End Get
        Set(value As String)
            ReportPropertyChanging("insd_sprt_nm")
            _insd_sprt_nm = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("insd_sprt_nm")
        End Set
    End Property
    Private _insd_sprt_nm As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property sls_rep_id() As String
        Get
            Return _sls_rep_id
        End Get
        Set(value As String)
            ReportPropertyChanging("sls_rep_id")
            _sls_rep_id = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("sls_rep_id")
        End Set
    End Property
    Private _sls_rep_id As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property final_leg_cd() As String
        Get
            Return _final_leg_cd
        End Get
        Set(value As String)
            ReportPropertyChanging("final_leg_cd")
            _final_leg_cd = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("final_leg_cd")
        End Set
    End Property
    Private _final_leg_cd As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property load_dt() As Date
        Get
            Return _load_dt
        End Get
        Set(value As Date)
            If _load_dt <> value Then
                ReportPropertyChanging("load_dt")
                _load_dt = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("load_dt")
            End If
        End Set
    End Property
    Private _load_dt As Date

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property rqstd_plnt_appdrw_sent_dt() As Nullable(Of Date)
        Get
            Return _rqstd_plnt_appdrw_sent_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("rqstd_plnt_appdrw_sent_dt")
            _rqstd_plnt_appdrw_sent_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("rqstd_plnt_appdrw_sent_dt")
        End Set
    End Property
    Private _rqstd_plnt_appdrw_sent_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property apprvd_plnt_appdrw_sent_dt() As Nullable(Of Date)
        Get
            Return _apprvd_plnt_appdrw_sent_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("apprvd_plnt_appdrw_sent_dt")
            _apprvd_plnt_appdrw_sent_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("apprvd_plnt_appdrw_sent_dt")
        End Set
    End Property
    Private _apprvd_plnt_appdrw_sent_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property rqstd_rlsmfg_appdrw_rtn_dt() As Nullable(Of Date)
        Get
            Return _rqstd_rlsmfg_appdrw_rtn_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("rqstd_rlsmfg_appdrw_rtn_dt")
            _rqstd_rlsmfg_appdrw_rtn_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("rqstd_rlsmfg_appdrw_rtn_dt")
        End Set
    End Property
    Private _rqstd_rlsmfg_appdrw_rtn_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property apprvd_rlsmfg_appdrw_rtn_dt() As Nullable(Of Date)
        Get
            Return _apprvd_rlsmfg_appdrw_rtn_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("apprvd_rlsmfg_appdrw_rtn_dt")
            _apprvd_rlsmfg_appdrw_rtn_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("apprvd_rlsmfg_appdrw_rtn_dt")
        End Set
    End Property
    Private _apprvd_rlsmfg_appdrw_rtn_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property carr() As String
        Get
            Return _carr
        End Get
        Set(value As String)
            ReportPropertyChanging("carr")
            _carr = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("carr")
        End Set
    End Property
    Private _carr As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property estm_shpschd_dy() As Nullable(Of Integer)
        Get
            Return _estm_shpschd_dy
        End Get
        Set(value As Nullable(Of Integer))
            ReportPropertyChanging("estm_shpschd_dy")
            _estm_shpschd_dy = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("estm_shpschd_dy")
        End Set
    End Property
    Private _estm_shpschd_dy As Nullable(Of Integer)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property estm_aprvl_drw_dy() As Nullable(Of Integer)
        Get
            Return _estm_aprvl_drw_dy
        End Get
        Set(value As Nullable(Of Integer))
            ReportPropertyChanging("estm_aprvl_drw_dy")
            _estm_aprvl_drw_dy = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("estm_aprvl_drw_dy")
        End Set
    End Property
    Private _estm_aprvl_drw_dy As Nullable(Of Integer)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property dlvry_cd() As String
        Get
            Return _dlvry_cd
        End Get
        Set(value As String)
            ReportPropertyChanging("dlvry_cd")
            _dlvry_cd = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("dlvry_cd")
        End Set
    End Property
    Private _dlvry_cd As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property mfg_loc() As String
        Get
            Return _mfg_loc
        End Get
        Set(value As String)
            ReportPropertyChanging("mfg_loc")
            _mfg_loc = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("mfg_loc")
        End Set
    End Property
    Private _mfg_loc As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property co_rev_nbr() As Nullable(Of Short)
        Get
            Return _co_rev_nbr
        End Get
        Set(value As Nullable(Of Short))
            ReportPropertyChanging("co_rev_nbr")
            _co_rev_nbr = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("co_rev_nbr")
        End Set
    End Property
    Private _co_rev_nbr As Nullable(Of Short)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property ln_nbr() As Nullable(Of Short)
        Get
            Return _ln_nbr
        End Get
        Set(value As Nullable(Of Short))
            ReportPropertyChanging("ln_nbr")
            _ln_nbr = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("ln_nbr")
        End Set
    End Property
    Private _ln_nbr As Nullable(Of Short)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property carr_lead_tm_dy() As Short
        Get
            Return _carr_lead_tm_dy
        End Get
        Set(value As Short)
            If _carr_lead_tm_dy <> value Then
                ReportPropertyChanging("carr_lead_tm_dy")
                _carr_lead_tm_dy = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("carr_lead_tm_dy")
            End If
        End Set
    End Property
    Private _carr_lead_tm_dy As Short

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property shpg_loc() As String
        Get
            Return _shpg_loc
        End Get
        Set(value As String)
            If _shpg_loc <> value Then
                ReportPropertyChanging("shpg_loc")
                _shpg_loc = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("shpg_loc")
            End If
        End Set
    End Property
    Private _shpg_loc As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property asmbly_actl_start_dt() As Nullable(Of Date)
        Get
            Return _asmbly_actl_start_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("asmbly_actl_start_dt")
            _asmbly_actl_start_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("asmbly_actl_start_dt")
        End Set
    End Property
    Private _asmbly_actl_start_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property asmbly_schd_start_dt() As Nullable(Of Date)
        Get
            Return _asmbly_schd_start_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("asmbly_schd_start_dt")
            _asmbly_schd_start_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("asmbly_schd_start_dt")
        End Set
    End Property
    Private _asmbly_schd_start_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property rlse_shop_actl_dt() As Nullable(Of Date)
        Get
            Return _rlse_shop_actl_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("rlse_shop_actl_dt")
            _rlse_shop_actl_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("rlse_shop_actl_dt")
        End Set
    End Property
    Private _rlse_shop_actl_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property rlse_shop_schd_dt() As Nullable(Of Date)
        Get
            Return _rlse_shop_schd_dt
        End Get
        Set(value As Nullable(Of Date))
            ReportPropertyChanging("rlse_shop_schd_dt")
            _rlse_shop_schd_dt = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("rlse_shop_schd_dt")
        End Set
    End Property
    Private _rlse_shop_schd_dt As Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property no_of_bays() As Nullable(Of Short)
        Get
            Return _no_of_bays
        End Get
        Set(value As Nullable(Of Short))
            ReportPropertyChanging("no_of_bays")
            _no_of_bays = StructuralObject.SetValidValue(value)
            ReportPropertyChanged("no_of_bays")
        End Set
    End Property
    Private _no_of_bays As Nullable(Of Short)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property prod_lead_tm_dy() As Short
        Get
            Return _prod_lead_tm_dy
        End Get
        Set(value As Short)
            If _prod_lead_tm_dy <> value Then
                ReportPropertyChanging("prod_lead_tm_dy")
                _prod_lead_tm_dy = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("prod_lead_tm_dy")
            End If
        End Set
    End Property
    Private _prod_lead_tm_dy As Short

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ln_cd() As String
        Get
            Return _ln_cd
        End Get
        Set(value As String)
            If _ln_cd <> value Then
                ReportPropertyChanging("ln_cd")
                _ln_cd = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("ln_cd")
            End If
        End Set
    End Property
    Private _ln_cd As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ext_net_prc() As Decimal
        Get
            Return _ext_net_prc
        End Get
        Set(value As Decimal)
            If _ext_net_prc <> value Then
                ReportPropertyChanging("ext_net_prc")
                _ext_net_prc = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("ext_net_prc")
            End If
        End Set
    End Property
    Private _ext_net_prc As Decimal

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property srce_loc() As String
        Get
            Return _srce_loc
        End Get
        Set(value As String)
            If _srce_loc <> value Then
                ReportPropertyChanging("srce_loc")
                _srce_loc = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("srce_loc")
            End If
        End Set
    End Property
    Private _srce_loc As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ord_entry_dt() As Date
        Get
            Return _ord_entry_dt
        End Get
        Set(value As Date)
            If _ord_entry_dt <> value Then
                ReportPropertyChanging("ord_entry_dt")
                _ord_entry_dt = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("ord_entry_dt")
            End If
        End Set
    End Property
    Private _ord_entry_dt As Date

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property purch_id() As String
        Get
            Return _purch_id
        End Get
        Set(value As String)
            If _purch_id <> value Then
                ReportPropertyChanging("purch_id")
                _purch_id = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("purch_id")
            End If
        End Set
    End Property
    Private _purch_id As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property orig_prom_dt() As Date
        Get
            Return _orig_prom_dt
        End Get
        Set(value As Date)
            If _orig_prom_dt <> value Then
                ReportPropertyChanging("orig_prom_dt")
                _orig_prom_dt = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("orig_prom_dt")
            End If
        End Set
    End Property
    Private _orig_prom_dt As Date

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property curr_prom_dt() As Date
        Get
            Return _curr_prom_dt
        End Get
        Set(value As Date)
            If _curr_prom_dt <> value Then
                ReportPropertyChanging("curr_prom_dt")
                _curr_prom_dt = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("curr_prom_dt")
            End If
        End Set
    End Property
    Private _curr_prom_dt As Date

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ext_list_prc() As Decimal
        Get
            Return _ext_list_prc
        End Get
        Set(value As Decimal)
            If _ext_list_prc <> value Then
                ReportPropertyChanging("ext_list_prc")
                _ext_list_prc = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("ext_list_prc")
            End If
        End Set
    End Property
    Private _ext_list_prc As Decimal

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property tot_unfld_ord_qty() As Integer
        Get
            Return _tot_unfld_ord_qty
        End Get
        Set(value As Integer)
            If _tot_unfld_ord_qty <> value Then
                ReportPropertyChanging("tot_unfld_ord_qty")
                _tot_unfld_ord_qty = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("tot_unfld_ord_qty")
            End If
        End Set
    End Property
    Private _tot_unfld_ord_qty As Integer

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property catlg_nbr() As String
        Get
            Return _catlg_nbr
        End Get
        Set(value As String)
            If _catlg_nbr <> value Then
                ReportPropertyChanging("catlg_nbr")
                _catlg_nbr = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("catlg_nbr")
            End If
        End Set
    End Property
    Private _catlg_nbr As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property purch_po_nbr() As String
        Get
            Return _purch_po_nbr
        End Get
        Set(value As String)
            If _purch_po_nbr <> value Then
                ReportPropertyChanging("purch_po_nbr")
                _purch_po_nbr = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("purch_po_nbr")
            End If
        End Set
    End Property
    Private _purch_po_nbr As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property rqst_dt() As Date
        Get
            Return _rqst_dt
        End Get
        Set(value As Date)
            If _rqst_dt <> value Then
                ReportPropertyChanging("rqst_dt")
                _rqst_dt = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("rqst_dt")
            End If
        End Set
    End Property
    Private _rqst_dt As Date

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property propsl_base_ind() As String
        Get
            Return _propsl_base_ind
        End Get
        Set(value As String)
            If _propsl_base_ind <> value Then
                ReportPropertyChanging("propsl_base_ind")
                _propsl_base_ind = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("propsl_base_ind")
            End If
        End Set
    End Property
    Private _propsl_base_ind As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property terr_cd() As String
        Get
            Return _terr_cd
        End Get
        Set(value As String)
            If _terr_cd <> value Then
                ReportPropertyChanging("terr_cd")
                _terr_cd = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("terr_cd")
            End If
        End Set
    End Property
    Private _terr_cd As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property not_b4_dt() As Date
        Get
            Return _not_b4_dt
        End Get
        Set(value As Date)
            If _not_b4_dt <> value Then
                ReportPropertyChanging("not_b4_dt")
                _not_b4_dt = StructuralObject.SetValidValue(value)
                ReportPropertyChanged("not_b4_dt")
            End If
        End Set
    End Property
    Private _not_b4_dt As Date

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property prpsl_nm() As String
        Get
            Return _prpsl_nm
        End Get
        Set(value As String)
            If _prpsl_nm <> value Then
                ReportPropertyChanging("prpsl_nm")
                _prpsl_nm = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("prpsl_nm")
            End If
        End Set
    End Property
    Private _prpsl_nm As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property hold_ord_ind() As String
        Get
            Return _hold_ord_ind
        End Get
        Set(value As String)
            If _hold_ord_ind <> value Then
                ReportPropertyChanging("hold_ord_ind")
                _hold_ord_ind = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("hold_ord_ind")
            End If
        End Set
    End Property
    Private _hold_ord_ind As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property q2c_intrnl_id() As String
        Get
            Return _q2c_intrnl_id
        End Get
        Set(value As String)
            If _q2c_intrnl_id <> value Then
                ReportPropertyChanging("q2c_intrnl_id")
                _q2c_intrnl_id = StructuralObject.SetValidValue(value, False)
                ReportPropertyChanged("q2c_intrnl_id")
            End If
        End Set
    End Property
    Private _q2c_intrnl_id As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property employee_id() As String
        Get
            Return _employee_id
        End Get
        Set(value As String)
            ReportPropertyChanging("employee_id")
            _employee_id = StructuralObject.SetValidValue(value, True)
            ReportPropertyChanged("employee_id")
        End Set
    End Property
    Private _employee_id As String

#End Region

End Class

#End Region
