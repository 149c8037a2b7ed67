/*
 * Entity row for a follow-up type, linked to one Associate and to collections of order line
 * comments and stats that the virtual members let Entity Framework load lazily.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public class OrderFollowUpType
    {
        public OrderFollowUpType()
        {
            // Starting both collections as empty HashSets lets code add to a new instance without
            // null checks, and adding the same object twice keeps one copy.
            this.OrderLineComments = new HashSet<OrderLineComment>();
            this.OrderLineStats = new HashSet<OrderLineStat>();
        }
    
        public string OrderFwUpAbbrv { get; set; }
        public Nullable<bool> OrderFwUpActive { get; set; }
        public int OrderFwUpAssocId { get; set; }
        public int OrderFwUpId { get; set; }
        public string OrderFwUpName { get; set; }
        public int OrderFwUpType { get; set; }
    
        public virtual Associate Associate { get; set; }
        public virtual ICollection<OrderLineComment> OrderLineComments { get; set; }
        public virtual ICollection<OrderLineStat> OrderLineStats { get; set; }
    }
}
