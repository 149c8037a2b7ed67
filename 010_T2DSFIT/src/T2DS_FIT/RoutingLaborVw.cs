/*
 * Holds one flat row that combines the LaborVoucher fields with routing fields: work centers, run
 * time, scheduled and actual start and finish dates, and OrdSectsId, with no navigation
 * properties.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class RoutingLaborVw
    {
        public Nullable<int> LaborVohActualMin { get; set; }
        public Nullable<System.DateTime> LaborVohEndDt { get; set; }
        public int LaborVohId { get; set; }
        public int LaborVohOperId { get; set; }
        public Nullable<int> LaborVohStandardMin { get; set; }
        public Nullable<System.DateTime> LaborVohStartDt { get; set; }
        public int OrdSectsId { get; set; }
        public Nullable<System.DateTime> RoutingActFinishDt { get; set; }
        public Nullable<System.DateTime> RoutingActStartDt { get; set; }
        public int RoutingId { get; set; }
        public string RoutingNextWorkCtr { get; set; }
        /// <summary>
        /// Nullable minutes: scheduled run time 30 against actual voucher minutes 42 gives 42 - 30
        /// = 12, but null on either side gives null.
        /// </summary>
        public Nullable<int> RoutingRunTimeMin { get; set; }
        /// <summary>
        /// Scheduled and actual dates are all nullable, so a step that has not started has no
        /// actual dates.
        /// </summary>
        public Nullable<System.DateTime> RoutingSchFinishDt { get; set; }
        public Nullable<System.DateTime> RoutingSchStartDt { get; set; }
        public string RoutingWorkCenter { get; set; }
    }
}
