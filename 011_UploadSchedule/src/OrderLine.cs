/*
 * Holds one line of an order, keyed by OrderLineId and tied by OrderId and AssemLineId to its
 * SEOrder and AssemblyLine, with scheduling dates and four child collections.
 */
namespace UploadSchedule
{
    using System;
    using System.Collections.Generic;
    
    public class OrderLine
    {
        public OrderLine()
        {
            // All four collections start as empty HashSets, so callers can add children without
            // null checks; a HashSet ignores an item equal to one already present.
            this.OrderLinesExts = new HashSet<OrderLinesExt>();
            this.OrderLineStats = new HashSet<OrderLineStat>();
            this.OrdFASExts = new HashSet<OrdFASExt>();
            this.OrdSections = new HashSet<OrdSection>();
        }
    
        public int OrderLineId { get; set; }
        public int OrderId { get; set; }
        public int AssemLineId { get; set; }
        public string OrderLineNum { get; set; }
        public Nullable<int> OrderLineQty { get; set; }
        public string OrderLineSL { get; set; }
        public string OrderLineSS { get; set; }
        /// <summary>
        /// Dates and the shipped flag are nullable, so an unset value stays null instead of a
        /// default date or false.
        /// </summary>
        public Nullable<System.DateTime> OrderLineTargetDt { get; set; }
        public Nullable<System.DateTime> OrderLineShipDt { get; set; }
        public Nullable<System.DateTime> OrderLineShippedDt { get; set; }
        public Nullable<bool> OrderLineShipped { get; set; }
        public string OrderLineSER { get; set; }
        public Nullable<System.DateTime> OrderLineAssyStartDt { get; set; }
    
        public virtual AssemblyLine AssemblyLine { get; set; }
        public virtual SEOrder SEOrder { get; set; }
        public virtual ICollection<OrderLinesExt> OrderLinesExts { get; set; }
        public virtual ICollection<OrderLineStat> OrderLineStats { get; set; }
        public virtual ICollection<OrdFASExt> OrdFASExts { get; set; }
        public virtual ICollection<OrdSection> OrdSections { get; set; }
    }
}
