/*
 * Extends one OrderLine, through OrderLineId, with FAS order fields, build-request values and
 * catalog text. It owns OrdFASExtDtl entries that point back to it by OrdFASExtId; that set starts
 * empty in the constructor.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public partial class OrdFASExt
    {
        public OrdFASExt()
        {
            this.OrdFASExtDtls = new HashSet<OrdFASExtDtl>();
        }
    
        public virtual ICollection<OrdFASExtDtl> OrdFASExtDtls { get; set; }
        public virtual OrderLine OrderLine { get; set; }
    
        public string FASAsmblLn { get; set; }
        public Nullable<int> FASCmplQty { get; set; }
        public Nullable<System.DateTime> FASDueDt { get; set; }
        public string FASOrdNbr { get; set; }
        public Nullable<int> FASOrdQty { get; set; }
        public Nullable<int> FASPrgrsPnt { get; set; }
        /// <summary>
        /// Unfilled, completed and ordered quantities are separate stored values; no property here
        /// derives one from the others.
        /// </summary>
        public Nullable<int> FASUnfilledQty { get; set; }
        public string FASWorkCtr { get; set; }
        public Nullable<System.DateTime> OrdBldReqDt { get; set; }
        public Nullable<int> OrdBldReqSect { get; set; }
        public Nullable<int> OrdBldTimeSec { get; set; }
        public Nullable<bool> OrdBuildReq { get; set; }
        public string OrdCatlgNbr { get; set; }
        public string OrdCdDesc { get; set; }
        /// <summary>
        /// Non-nullable, so every instance names an order line; a new instance holds zero until
        /// this is set.
        /// </summary>
        public int OrderLineId { get; set; }
        public int OrdFASExtId { get; set; }
        public string OrdMfgPartNbr { get; set; }
        public string OrdProdLn { get; set; }
    }
}
