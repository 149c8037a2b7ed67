/*
 * Flat record with the same fields as FASDtlReqSect minus OrdBldReqShipSpt, OrdSectsNum and
 * OrdFASExtId, so every value here may be null.
 */
namespace UploadSchedule
{
    using System;
    
    public class FASDtlRequestInt
    {
        public string OrderFO { get; set; }
        public string OrderJobName { get; set; }
        public string AssemLineAbbrv { get; set; }
        public string OrderLineNum { get; set; }
        public string OrderLineSL { get; set; }
        public string OrderLineSS { get; set; }
        public string FASAsmblLn { get; set; }
        public string FASOrdNbr { get; set; }
        /// <summary>
        /// Quantity and progress fields are nullable, so a missing value reads as null rather than
        /// 0.
        /// </summary>
        public Nullable<int> FASOrdQty { get; set; }
        public Nullable<int> FASCmplQty { get; set; }
        public Nullable<int> FASUnfilledQty { get; set; }
        public Nullable<System.DateTime> FASDueDt { get; set; }
        public Nullable<int> FASPrgrsPnt { get; set; }
        public string OrdCatlgNbr { get; set; }
        public string OrdMfgPartNbr { get; set; }
        public string OrdCdDesc { get; set; }
        public string OrdProdLn { get; set; }
        /// <summary>
        /// Nullable bool gives three states: true, false or not set.
        /// </summary>
        public Nullable<bool> OrdBldRequest { get; set; }
        public Nullable<System.DateTime> OrdBldRequiredDt { get; set; }
        public Nullable<int> TotReqQty { get; set; }
    }
}
