/*
 * Records a status entry for one order line and section, with an update date and a follow-up flag,
 * date and type. It holds two associate ids, OrderLineUpdAssocId and OrderLineStatFwUpAssocId,
 * alongside two Associate references whose pairing with those ids is not set in this class.
 */
namespace T2DS_FIT
{
    using System;
    
    public partial class OrderLineStat
    {
        public virtual Associate Associate { get; set; }
        public virtual Associate Associate1 { get; set; }
        public virtual OrderFollowUpType OrderFollowUpType { get; set; }
        public virtual OrderLine OrderLine { get; set; }
    
        public int OrderLineId { get; set; }
        public int OrderLineStatFwUpAssocId { get; set; }
        public Nullable<System.DateTime> OrderLineStatFwUpDt { get; set; }
        public Nullable<bool> OrderLineStatFwUpFlag { get; set; }
        public int OrderLineStatFwUpType { get; set; }
        public int OrderLineStatId { get; set; }
        public Nullable<System.DateTime> OrderLineStatUpdDt { get; set; }
        public string OrderLineStatus { get; set; }
        public int OrderLineUpdAssocId { get; set; }
        public int OrdSectsId { get; set; }
    }
}
