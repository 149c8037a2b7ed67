/*
 * Declares three plain data-holder classes whose properties only read and write private backing
 * fields, with no validation, computation or links between them. FabCompWorkCtr holds an id, a
 * string, a date and two integer quantities. FabOpenOrder and FabOpenVw carry mostly nullable
 * dates and counts plus strings, and share several property names of the same types (kb_ord_nbr,
 * kb_mfg_part_nbr, kb_ord_qty, kb_fas_due_dt, fb_nest_id, nest_notes), so those values can be
 * copied across by name without conversion. No type here calls another, so no call order is
 * required; callers set whatever properties they need after construction.
 */
namespace T2_FDL
{

	/// <summary>
	/// All members except CompWorkCtr are value types. A freshly constructed instance therefore
	/// reads CompId, CompQty and PastDueQty as 0, CompDate as DateTime.MinValue, and CompWorkCtr as
	/// null until assigned.
	/// </summary>
	public class FabCompWorkCtr {
		int _compId;
		string _compWorkCtr;
		System.DateTime _compDate;

		int _compQty;

		/// <summary>
		/// Neither quantity field is range-checked, so negative values and values larger than
		/// CompQty are stored exactly as given.
		/// </summary>
		int _pastDueQty;
		public int CompId {
			get { return _compId; }
			set { _compId = value; }
		}
		public string CompWorkCtr {
			get { return _compWorkCtr; }
			set { _compWorkCtr = value; }
		}
		/// <summary>
		/// Because the type is not nullable, "no date" cannot be expressed as null here; an unset
		/// value reads back as DateTime.MinValue.
		/// </summary>
		public System.DateTime CompDate {
			get { return _compDate; }
			set { _compDate = value; }
		}
		public int CompQty {
			get { return _compQty; }
			set { _compQty = value; }
		}
		public int PastDueQty {
			get { return _pastDueQty; }
			set { _pastDueQty = value; }
		}
	}

	/// <summary>
	/// Only fab_ord_Id is a non-nullable value type. A default instance has fab_ord_Id 0 and null
	/// in every other property, so readers must handle null for all the rest.
	/// </summary>
	public class FabOpenOrder   {
		int _fab_ord_Id;
		/// <summary>
		/// Reading OrderLineId.Value while it is null throws InvalidOperationException; check
		/// HasValue or use GetValueOrDefault first.
		/// </summary>
		int? _orderLineId;
		string _fb_catlg_nbr;
		System.DateTime? _fb_cmpl_dt;
		int? _fb_cmpl_qty;
		string _fb_grp;
		string _fb_mfg_loc;
		string _fb_mfg_part_nbr;
		string _fb_nest_id;
		string _fb_oper_id;
		int? _fb_ord_qty;
		string _fb_q2c_nbr;
		int? _fb_seq_nbr;
		string _fb_status_cd;
		string _fb_workctr;
		string _kb_amaps_ord_nbr;
		string _kb_ek_asmbly_ln;
		string _kb_expdt_by;
		System.DateTime? _kb_expdt_dt;
		string _kb_expdt_ind;
		System.DateTime? _kb_fas_due_dt;
		string _kb_mfg_part_nbr;
		string _kb_ord_nbr;
		int? _kb_ord_qty;
		System.DateTime? _kb_orig_due_dt;
		string _kb_prod_ln;
		string _kb_status_cd;
		string _kb_user_define_1;
		string _kb_user_define_2;
		string _kb_user_note;
		System.DateTime? _kb_ord_dt;
		string _nest_notes;
		public int fab_ord_Id {
			get { return _fab_ord_Id; }
			set { _fab_ord_Id = value; }
		}
		public int? OrderLineId {
			get { return _orderLineId; }
			set { _orderLineId = value; }
		}
		public string fb_catlg_nbr {
			get { return _fb_catlg_nbr; }
			set { _fb_catlg_nbr = value; }
		}
		public System.DateTime? fb_cmpl_dt {
			get { return _fb_cmpl_dt; }
			set { _fb_cmpl_dt = value; }
		}
		/// <summary>
		/// fb_cmpl_qty and fb_ord_qty are nullable independently. C# lifted arithmetic on them
		/// yields null when either side is null, e.g. fb_ord_qty 10 minus fb_cmpl_qty null gives
		/// null rather than 10.
		/// </summary>
		public int? fb_cmpl_qty {
			get { return _fb_cmpl_qty; }
			set { _fb_cmpl_qty = value; }
		}
		public string fb_grp {
			get { return _fb_grp; }
			set { _fb_grp = value; }
		}
		public string fb_mfg_loc {
			get { return _fb_mfg_loc; }
			set { _fb_mfg_loc = value; }
		}
		public string fb_mfg_part_nbr {
			get { return _fb_mfg_part_nbr; }
			set { _fb_mfg_part_nbr = value; }
		}
		public string fb_nest_id {
			get { return _fb_nest_id; }
			set { _fb_nest_id = value; }
		}
		public string fb_oper_id {
			get { return _fb_oper_id; }
			set { _fb_oper_id = value; }
		}
		public int? fb_ord_qty {
			get { return _fb_ord_qty; }
			set { _fb_ord_qty = value; }
		}
		public string fb_q2c_nbr {
			get { return _fb_q2c_nbr; }
			set { _fb_q2c_nbr = value; }
		}
		public int? fb_seq_nbr {
			get { return _fb_seq_nbr; }
			set { _fb_seq_nbr = value; }
		}
		public string fb_status_cd {
			get { return _fb_status_cd; }
			set { _fb_status_cd = value; }
		}
		public string fb_workctr {
			get { return _fb_workctr; }
			set { _fb_workctr = value; }
		}
		public string kb_amaps_ord_nbr {
			get { return _kb_amaps_ord_nbr; }
			set { _kb_amaps_ord_nbr = value; }
		}
		public string kb_ek_asmbly_ln {
			get { return _kb_ek_asmbly_ln; }
			set { _kb_ek_asmbly_ln = value; }
		}
		public string kb_expdt_by {
			get { return _kb_expdt_by; }
			set { _kb_expdt_by = value; }
		}
		/// <summary>
		/// The date, the indicator string and the by-string for this group are stored in separate
		/// fields, and nothing here keeps them consistent; any one can be set while the others stay
		/// null.
		/// </summary>
		public System.DateTime? kb_expdt_dt {
			get { return _kb_expdt_dt; }
			set { _kb_expdt_dt = value; }
		}
		public string kb_expdt_ind {
			get { return _kb_expdt_ind; }
			set { _kb_expdt_ind = value; }
		}
		public System.DateTime? kb_fas_due_dt {
			get { return _kb_fas_due_dt; }
			set { _kb_fas_due_dt = value; }
		}
		public string kb_mfg_part_nbr {
			get { return _kb_mfg_part_nbr; }
			set { _kb_mfg_part_nbr = value; }
		}
		public string kb_ord_nbr {
			get { return _kb_ord_nbr; }
			set { _kb_ord_nbr = value; }
		}
		public int? kb_ord_qty {
			get { return _kb_ord_qty; }
			set { _kb_ord_qty = value; }
		}
		public System.DateTime? kb_orig_due_dt {
			get { return _kb_orig_due_dt; }
			set { _kb_orig_due_dt = value; }
		}
		public string kb_prod_ln {
			get { return _kb_prod_ln; }
			set { _kb_prod_ln = value; }
		}
		public string kb_status_cd {
			get { return _kb_status_cd; }
			set { _kb_status_cd = value; }
		}
		public string kb_user_define_1 {
			get { return _kb_user_define_1; }
			set { _kb_user_define_1 = value; }
		}
		public string kb_user_define_2 {
			get { return _kb_user_define_2; }
			set { _kb_user_define_2 = value; }
		}
		public string kb_user_note {
			get { return _kb_user_note; }
			set { _kb_user_note = value; }
		}
		public System.DateTime? kb_ord_dt {
			get { return _kb_ord_dt; }
			set { _kb_ord_dt = value; }
		}
		public string nest_notes {
			get { return _nest_notes; }
			set { _nest_notes = value; }
		}
	}

	/// <summary>
	/// Every member is a string or a nullable type, so a default instance reads null everywhere.
	/// </summary>
	public class FabOpenVw
    {
		string _Product;
		string _Q2C;
		string _JobName;
		System.DateTime? _OrigShip;
		System.DateTime? _CurShip;
		System.DateTime? _OrigAssyStart;
		System.DateTime? _CurAssyStart;
		System.DateTime? _ActAssyStart;
		System.DateTime? _OrigRM;
		System.DateTime? _CurRM;
		System.DateTime? _ActRM;
		string _MechClpx;
		string _ElecClpx;
		string _Grp;
		string _Pelt;
		int? _LeadTm;

		/// <summary>
		/// These fields repeat the names and types of FabOpenOrder members. An assignment such as
		/// view.kb_ord_qty = order.kb_ord_qty compiles directly and carries null through unchanged.
		/// </summary>
		string _kb_ord_nbr;
		string _kb_mfg_part_nbr;
		int? _kb_ord_qty;
		System.DateTime? _kb_fas_due_dt;
		System.DateTime? _OrderLineCurTargetDt;
		int? _LeadTime;
		string _fb_nest_id;
		string _nest_notes;

		public string Product
        {
			get { return _Product; }
			set { _Product = value; }
        }
		public string Q2C {
			get { return _Q2C; }
			set { _Q2C = value; }
		}
		public string JobName {
			get { return _JobName; }
			set { _JobName = value; }
		}
		public System.DateTime? OrigShip {
			get { return _OrigShip; }
			set { _OrigShip = value; }
		}
		public System.DateTime? CurShip {
			get { return _CurShip; }
			set { _CurShip = value; }
		}
		public System.DateTime? OrigAssyStart {
			get { return _OrigAssyStart; }
			set { _OrigAssyStart = value; }
		}
		public System.DateTime? CurAssyStart {
			get { return _CurAssyStart; }
			set { _CurAssyStart = value; }
		}
		public System.DateTime? ActAssyStart {
			get { return _ActAssyStart; }
			set { _ActAssyStart = value; }
		}
		public System.DateTime? OrigRM {
			get { return _OrigRM; }
			set { _OrigRM = value; }
		}
		public System.DateTime? CurRM {
			get { return _CurRM; }
			set { _CurRM = value; }
		}
		public System.DateTime? ActRM {
			get { return _ActRM; }
			set { _ActRM = value; }
		}
		public string MechClpx {
			get { return _MechClpx; }
			set { _MechClpx = value; }
		}
		public string ElecClpx {
			get { return _ElecClpx; }
			set { _ElecClpx = value; }
		}
		public string Grp {
			get { return _Grp; }
			set { _Grp = value; }
		}
		public string Pelt {
			get { return _Pelt; }
			set { _Pelt = value; }
		}
		/// <summary>
		/// LeadTm and LeadTime are backed by separate fields. Setting one never changes the other,
		/// so the two can disagree, e.g. LeadTm 5 while LeadTime is still null.
		/// </summary>
		public int? LeadTm {
			get { return _LeadTm; }
			set { _LeadTm = value; }
		}

		public string kb_ord_nbr {
			get { return _kb_ord_nbr; }
			set { _kb_ord_nbr = value; }
		}
		public string kb_mfg_part_nbr {
			get { return _kb_mfg_part_nbr; }
			set { _kb_mfg_part_nbr = value; }
		}
		public int? kb_ord_qty {
			get { return _kb_ord_qty; }
			set { _kb_ord_qty = value; }
		}
		public System.DateTime? kb_fas_due_dt {
			get { return _kb_fas_due_dt; }
			set { _kb_fas_due_dt = value; }
		}
		/// <summary>
		/// With lifted comparison operators, any &lt;, &gt;, &lt;= or &gt;= test against a null
		/// date returns false, so a null OrderLineCurTargetDt fails both "before" and "after"
		/// checks.
		/// </summary>
		public System.DateTime? OrderLineCurTargetDt {
			get { return _OrderLineCurTargetDt; }
			set { _OrderLineCurTargetDt = value; }
		}
		public int? LeadTime {
			get { return _LeadTime; }
			set { _LeadTime = value; }
		}
		public string fb_nest_id {
			get { return _fb_nest_id; }
			set { _fb_nest_id = value; }
		}
		public string nest_notes {
			get { return _nest_notes; }
			set { _nest_notes = value; }
		}
	}
}
