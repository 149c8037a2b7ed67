/*
 * Holds one row of a fabrication orders view as plain settable properties, read through the
 * Q2CFabOrdersVw set of the SE0085FABEntities context.
 */
namespace T2_FDL
{
    using System;
    
    public class Q2CFabOrdersVw
    {
        public string Product { get; set; }
        public string Q2C { get; set; }
        public string JobName { get; set; }
        /// <summary>
        /// Dates and ints are nullable so a NULL column loads as null instead of failing when the
        /// row is loaded; check HasValue before using them.
        /// </summary>
        public Nullable<System.DateTime> Shipdate { get; set; }
        public Nullable<System.DateTime> OrderLineAssyStartDt { get; set; }
        public Nullable<System.DateTime> SchReleaseDate { get; set; }
        public Nullable<System.DateTime> ReleaseDate { get; set; }
        public string MechClpx { get; set; }
        public string ElecClpx { get; set; }
        public string Grp { get; set; }
        public string Pelt { get; set; }
        public Nullable<int> LeadTm { get; set; }
        public string kb_ord_nbr { get; set; }
        public string kb_mfg_part_nbr { get; set; }
        public Nullable<int> kb_ord_qty { get; set; }
        public Nullable<System.DateTime> kb_fas_due_dt { get; set; }
    }
}
