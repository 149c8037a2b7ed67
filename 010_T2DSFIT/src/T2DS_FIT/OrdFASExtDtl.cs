/*
 * Joins one OrdFASExt to one OrdSection through their int ids. For that pair it records a build
 * request flag, quantity and ship value, plus requested, required and completed dates, each of
 * which may be null.
 */
namespace T2DS_FIT
{
    using System;
    
    public partial class OrdFASExtDtl
    {
        public virtual OrdFASExt OrdFASExt { get; set; }
        public virtual OrdSection OrdSection { get; set; }
    
        public Nullable<System.DateTime> OrdBldCompleteDt { get; set; }
        public Nullable<int> OrdBldReqSectQty { get; set; }
        public Nullable<int> OrdBldReqShipSpt { get; set; }
        public Nullable<bool> OrdBldRequest { get; set; }
        public Nullable<System.DateTime> OrdBldRequestedDt { get; set; }
        public Nullable<System.DateTime> OrdBldRequiredDt { get; set; }
        public int OrdFASExtDtlId { get; set; }
        public int OrdFASExtId { get; set; }
        public int OrdSectsId { get; set; }
    }
}
