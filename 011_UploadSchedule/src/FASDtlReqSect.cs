/*
 * Flat record that puts order, order-line, assembly-line and FAS fields in one shape, adding a
 * section count and the OrdFASExtId key; it has no references to other types and no behaviour.
 */
namespace UploadSchedule
{
    using System;
    
    public class FASDtlReqSect
    {
        public string OrderFO { get; set; }
        public string OrderJobName { get; set; }
        public string AssemLineAbbrv { get; set; }
        public string OrderLineNum { get; set; }
        public string OrderLineSL { get; set; }
        public string OrderLineSS { get; set; }
        public string FASAsmblLn { get; set; }
        public string FASOrdNbr { get; set; }
        public Nullable<int> FASOrdQty { get; set; }
        public Nullable<int> FASCmplQty { get; set; }
        public Nullable<int> FASUnfilledQty { get; set; }
        public Nullable<System.DateTime> FASDueDt { get; set; }
        public Nullable<int> FASPrgrsPnt { get; set; }
        public string OrdCatlgNbr { get; set; }
        public string OrdMfgPartNbr { get; set; }
        public string OrdCdDesc { get; set; }
        public string OrdProdLn { get; set; }
        public Nullable<int> OrdBldReqShipSpt { get; set; }
        /// <summary>
        /// Non-nullable, so every record carries a section count, 0 when unset.
        /// </summary>
        public int OrdSectsNum { get; set; }
        public Nullable<bool> OrdBldRequest { get; set; }
        public Nullable<System.DateTime> OrdBldRequiredDt { get; set; }
        public Nullable<int> TotReqQty { get; set; }
        /// <summary>
        /// Non-nullable int that defaults to 0 when unset, unlike the nullable quantity fields.
        /// </summary>
        public int OrdFASExtId { get; set; }
    }
}
