/*
 * Holds one record tied to a single OrderLine through OrderLineId, with quantities, a due date,
 * catalog and part strings, and build-request values, each of which may be null. Its detail rows
 * in OrdFASExtDtls carry OrdFASExtId pointing back here, so the two classes form a one-to-many
 * pair.
 */
using System;
using System.Collections.Generic;

namespace UploadSchedule
{
    public class OrdFASExt
    {
        public OrdFASExt()
        {
            // The detail set starts empty rather than null, so a new record can take rows at once;
            // OrdFASExtDtl has no Equals override, so the set only drops a repeated add of the
            // same instance.
            this.OrdFASExtDtls = new HashSet<OrdFASExtDtl>();
        }
    
        public int OrdFASExtId { get; set; }
        public int OrderLineId { get; set; }
        public string FASOrdNbr { get; set; }
        public string FASAsmblLn { get; set; }
        public string FASWorkCtr { get; set; }
        public Nullable<int> FASOrdQty { get; set; }
        public Nullable<int> FASUnfilledQty { get; set; }
        public Nullable<int> FASCmplQty { get; set; }
        public Nullable<System.DateTime> FASDueDt { get; set; }
        public Nullable<int> FASPrgrsPnt { get; set; }
        public string OrdCatlgNbr { get; set; }
        public string OrdMfgPartNbr { get; set; }
        public string OrdCdDesc { get; set; }
        public string OrdProdLn { get; set; }
        public Nullable<bool> OrdBuildReq { get; set; }
        public Nullable<System.DateTime> OrdBldReqDt { get; set; }
        public Nullable<int> OrdBldReqSect { get; set; }
        public Nullable<int> OrdBldTimeSec { get; set; }
    
        public virtual OrderLine OrderLine { get; set; }
        public virtual ICollection<OrdFASExtDtl> OrdFASExtDtls { get; set; }
    }
}
