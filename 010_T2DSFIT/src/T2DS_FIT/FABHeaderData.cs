/*
 * Holds one FAB header row keyed by FABHdrId for the order line and ship split given by
 * OrderLineId and OrdShipSplt, with nullable date fields and its comments and open orders.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class FABHeaderData
    {
        public FABHeaderData()
        {
            // Both child collections start empty, so a new header can gather comments and open
            // orders before it is saved without null checks.
            this.FABHdrComments = new HashSet<FABHdrComment>();
            this.FabOpenOrders = new HashSet<FabOpenOrder>();
        }
    
        public virtual ICollection<FABHdrComment> FABHdrComments { get; set; }
        /// <summary>
        /// All five dates are nullable; a comparison such as FABHdrFolderRcvDt &lt; DateTime.Today
        /// yields false when the date is null.
        /// </summary>
        public Nullable<System.DateTime> FABHdrFolderMRPDt { get; set; }
        public Nullable<System.DateTime> FABHdrFolderRcvDt { get; set; }
        public int FABHdrId { get; set; }
        public Nullable<System.DateTime> FABHdrShipSpltCompDt { get; set; }
        public Nullable<System.DateTime> FABHdrShipSpltDueDt { get; set; }
        public Nullable<System.DateTime> FABHdrSubmitOrdDt { get; set; }
        public virtual ICollection<FabOpenOrder> FabOpenOrders { get; set; }
        public int OrderLineId { get; set; }
        public int OrdShipSplt { get; set; }
    }
}
