/*
 * Holds one labor voucher tied to a SectionsRouting row through RoutingId, recording the
 * LaborVohOperId, start and end timestamps, and standard and actual minutes, all optional apart
 * from the ids.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class LaborVoucher
    {
        /// <summary>
        /// Nullable, so LaborVohActualMin - LaborVohStandardMin gives 50 - 45 = 5 when both are set
        /// and null when either is missing.
        /// </summary>
        public Nullable<int> LaborVohActualMin { get; set; }
        public Nullable<System.DateTime> LaborVohEndDt { get; set; }
        public int LaborVohId { get; set; }
        public int LaborVohOperId { get; set; }
        public Nullable<int> LaborVohStandardMin { get; set; }
        public Nullable<System.DateTime> LaborVohStartDt { get; set; }
        public int RoutingId { get; set; }
        public virtual SectionsRouting SectionsRouting { get; set; }
    }
}
