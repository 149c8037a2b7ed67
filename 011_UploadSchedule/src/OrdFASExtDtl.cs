/*
 * Holds one detail row under an OrdFASExt, linked by OrdFASExtId, and tied to an OrdSection
 * through OrdSectsId; both link ids are required ints, while request, required and completion
 * dates and quantities are nullable.
 */
using System;

namespace UploadSchedule
{
    public class OrdFASExtDtl
    {
        public int OrdFASExtDtlId { get; set; }
        public int OrdFASExtId { get; set; }
        public Nullable<bool> OrdBldRequest { get; set; }
        public Nullable<System.DateTime> OrdBldRequestedDt { get; set; }
        public Nullable<System.DateTime> OrdBldRequiredDt { get; set; }
        public Nullable<int> OrdBldReqShipSpt { get; set; }
        public int OrdSectsId { get; set; }
        public Nullable<int> OrdBldReqSectQty { get; set; }
        public Nullable<System.DateTime> OrdBldCompleteDt { get; set; }
    
        public virtual OrdFASExt OrdFASExt { get; set; }
        public virtual OrdSection OrdSection { get; set; }
    }
}
