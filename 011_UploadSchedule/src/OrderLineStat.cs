/*
 * Records one status string for an order line and section, with an update date and an optional
 * follow-up flag and date; its int ids are not nullable, so any left unset read as 0.
 */
using System;

namespace UploadSchedule
{
    public class OrderLineStat
    {
        public int OrderLineStatId { get; set; }
        public int OrderLineId { get; set; }
        public int OrdSectsId { get; set; }
        public string OrderLineStatus { get; set; }
        public Nullable<System.DateTime> OrderLineStatUpdDt { get; set; }
        public Nullable<bool> OrderLineStatFwUpFlag { get; set; }
        public Nullable<System.DateTime> OrderLineStatFwUpDt { get; set; }
        public int OrderLineStatFwUpAssocId { get; set; }
        public int OrderLineStatFwUpType { get; set; }
        public int OrderLineUpdAssocId { get; set; }
        public virtual OrderLine OrderLine { get; set; }
    }
}
