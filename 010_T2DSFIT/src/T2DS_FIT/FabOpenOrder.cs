/*
 * Holds one open order record under a FABHeaderData header. The record is made of two groups of
 * fields whose names start with fb_ and kb_, plus nest notes and an optional order line id. No
 * member computes anything; every value is set by callers.
 */
namespace T2DS_FIT
{
    using System;
    
    public partial class FabOpenOrder
    {
        public virtual FABHeaderData FABHeaderData { get; set; }
    
        public int fab_ord_Id { get; set; }
        /// <summary>
        /// Key of the owning header, stored beside the FABHeaderData reference; the class does not
        /// keep the two in step.
        /// </summary>
        public int FABHdrId { get; set; }
        public string fb_catlg_nbr { get; set; }
        public Nullable<System.DateTime> fb_cmpl_dt { get; set; }
        public Nullable<int> fb_cmpl_qty { get; set; }
        public string fb_grp { get; set; }
        public string fb_mfg_loc { get; set; }
        public string fb_mfg_part_nbr { get; set; }
        public string fb_nest_id { get; set; }
        public string fb_oper_id { get; set; }
        public Nullable<int> fb_ord_qty { get; set; }
        public string fb_q2c_nbr { get; set; }
        public Nullable<int> fb_seq_nbr { get; set; }
        public string fb_status_cd { get; set; }
        public string fb_workctr { get; set; }
        public string kb_amaps_ord_nbr { get; set; }
        public string kb_ek_asmbly_ln { get; set; }
        public string kb_expdt_by { get; set; }
        public Nullable<System.DateTime> kb_expdt_dt { get; set; }
        public string kb_expdt_ind { get; set; }
        public Nullable<System.DateTime> kb_fas_due_dt { get; set; }
        public string kb_mfg_part_nbr { get; set; }
        public Nullable<System.DateTime> kb_ord_dt { get; set; }
        public string kb_ord_nbr { get; set; }
        public Nullable<int> kb_ord_qty { get; set; }
        public Nullable<System.DateTime> kb_orig_due_dt { get; set; }
        public string kb_prod_ln { get; set; }
        public string kb_status_cd { get; set; }
        public string kb_user_define_1 { get; set; }
        public string kb_user_define_2 { get; set; }
        public string kb_user_note { get; set; }
        public string nest_notes { get; set; }
        /// <summary>
        /// Nullable, so an open order can exist with no order line; code reading it must handle
        /// null before using it as an int.
        /// </summary>
        public Nullable<int> OrderLineId { get; set; }
    }
}
