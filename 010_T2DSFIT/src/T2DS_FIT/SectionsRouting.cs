/*
 * Records one routing step for an OrdSection, with current and next work centers, a status code, a
 * run time, and queued, scheduled and actual start and finish dates. It holds LaborVoucher objects
 * in a set that starts empty.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public partial class SectionsRouting
    {
        public SectionsRouting()
        {
            this.LaborVouchers = new HashSet<LaborVoucher>();
        }
    
        public virtual ICollection<LaborVoucher> LaborVouchers { get; set; }
        public virtual OrdSection OrdSection { get; set; }
    
        public int OrdSectsId { get; set; }
        /// <summary>
        /// Scheduled and actual dates are kept as separate nullable values; nothing here compares
        /// them.
        /// </summary>
        public Nullable<System.DateTime> RoutingActFinishDt { get; set; }
        public Nullable<System.DateTime> RoutingActStartDt { get; set; }
        public int RoutingId { get; set; }
        public string RoutingNextWorkCtr { get; set; }
        public Nullable<System.DateTime> RoutingQueuedDt { get; set; }
        public Nullable<int> RoutingRunTimeMin { get; set; }
        public Nullable<System.DateTime> RoutingSchFinishDt { get; set; }
        public Nullable<System.DateTime> RoutingSchStartDt { get; set; }
        public string RoutingStatusCD { get; set; }
        public string RoutingWorkCenter { get; set; }
    }
}
