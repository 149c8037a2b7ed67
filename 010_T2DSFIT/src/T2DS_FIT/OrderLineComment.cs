/*
 * Holds one comment on an order line with its follow-up details, plus references to related
 * associates, the follow-up type and the order line, with no logic of its own.
 */
namespace T2DS_FIT
{
    using System;
    
    public class OrderLineComment
    {
        public string OrderLineCmt { get; set; }
        public int OrderLineCmtFwUpAssocId { get; set; }
        public Nullable<System.DateTime> OrderLineCmtFwUpDt { get; set; }
        public Nullable<bool> OrderLineCmtFwUpFlag { get; set; }
        public int OrderLineCmtFwUpTypeId { get; set; }
        public int OrderLineCmtId { get; set; }
        public Nullable<System.DateTime> OrderLineCmtUpdDt { get; set; }
        public int OrderLineId { get; set; }
        public int OrderLineUpdAssocId { get; set; }
    
        /// <summary>
        /// When loaded through an Entity Framework context with lazy loading on, these virtual
        /// references can be filled by proxies on first read, and that read issues a query.
        /// </summary>
        public virtual Associate Associate { get; set; }
        public virtual Associate Associate1 { get; set; }
        public virtual OrderFollowUpType OrderFollowUpType { get; set; }
        public virtual OrderLine OrderLine { get; set; }
    }
}
