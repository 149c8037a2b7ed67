/*
 * Holds one order line that belongs to an SEOrder through OrderId and to an AssemblyLine through
 * AssemLineId. It stores the line number, quantity and ship, target and assembly-start dates. It
 * owns six child collections: comments, OrderLinesExts, status rows, OrdFASExts,
 * OrdLineAssocAssigneds and sections. The virtual navigation properties let Entity Framework load
 * the parent and child rows through the context.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class OrderLine
    {
        public OrderLine()
        {
            // Each of the six collections is created empty, so a new line can take child rows, or
            // be enumerated, before anything is loaded or saved.
            this.OrderLineComments = new HashSet<OrderLineComment>();
            this.OrderLinesExts = new HashSet<OrderLinesExt>();
            this.OrderLineStats = new HashSet<OrderLineStat>();
            this.OrdFASExts = new HashSet<OrdFASExt>();
            this.OrdLineAssocAssigneds = new HashSet<OrdLineAssocAssigned>();
            this.OrdSections = new HashSet<OrdSection>();
        }
    
        /// <summary>
        /// When lazy loading is enabled, reading this virtual property runs a query on the context
        /// the line came from.
        /// </summary>
        public virtual AssemblyLine AssemblyLine { get; set; }
        public int AssemLineId { get; set; }
        public int OrderId { get; set; }
        public Nullable<System.DateTime> OrderLineAssyStartDt { get; set; }
        public virtual ICollection<OrderLineComment> OrderLineComments { get; set; }
        public int OrderLineId { get; set; }
        public string OrderLineNum { get; set; }
        /// <summary>
        /// Nullable, so a sum over lines in memory with Enumerable.Sum skips null quantities rather
        /// than counting them as zero.
        /// </summary>
        public Nullable<int> OrderLineQty { get; set; }
        public string OrderLineSER { get; set; }
        public virtual ICollection<OrderLinesExt> OrderLinesExts { get; set; }
        public Nullable<System.DateTime> OrderLineShipDt { get; set; }
        /// <summary>
        /// Three-valued: OrderLineShipped == true treats null as not shipped, while != false treats
        /// null as shipped.
        /// </summary>
        public Nullable<bool> OrderLineShipped { get; set; }
        public Nullable<System.DateTime> OrderLineShippedDt { get; set; }
        public string OrderLineSL { get; set; }
        public string OrderLineSS { get; set; }
        public virtual ICollection<OrderLineStat> OrderLineStats { get; set; }
        public Nullable<System.DateTime> OrderLineTargetDt { get; set; }
        public virtual ICollection<OrdFASExt> OrdFASExts { get; set; }
        public virtual ICollection<OrdLineAssocAssigned> OrdLineAssocAssigneds { get; set; }
        public virtual ICollection<OrdSection> OrdSections { get; set; }
        public virtual SEOrder SEOrder { get; set; }
    }
}
