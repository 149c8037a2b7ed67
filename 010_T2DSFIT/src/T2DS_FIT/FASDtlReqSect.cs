/*
 * Holds one flat record with no references to other objects. It mixes the FAS and catalog fields
 * that OrdFASExt carries, the build-request fields of OrdFASExtDtl, order and order-line text
 * fields, a section number, an assembly line abbreviation and a total required quantity.
 */
namespace T2DS_FIT
{
    using System;
    
    public partial class FASDtlReqSect
    {
        public string AssemLineAbbrv { get; set; }
        public string FASAsmblLn { get; set; }
        public Nullable<int> FASCmplQty { get; set; }
        public Nullable<System.DateTime> FASDueDt { get; set; }
        public string FASOrdNbr { get; set; }
        public Nullable<int> FASOrdQty { get; set; }
        public Nullable<int> FASPrgrsPnt { get; set; }
        public Nullable<int> FASUnfilledQty { get; set; }
        public Nullable<int> OrdBldReqShipSpt { get; set; }
        public Nullable<bool> OrdBldRequest { get; set; }
        public Nullable<System.DateTime> OrdBldRequiredDt { get; set; }
        public string OrdCatlgNbr { get; set; }
        public string OrdCdDesc { get; set; }
        public string OrderFO { get; set; }
        public string OrderJobName { get; set; }
        public string OrderLineNum { get; set; }
        public string OrderLineSL { get; set; }
        public string OrderLineSS { get; set; }
        public int OrdFASExtId { get; set; }
        public string OrdMfgPartNbr { get; set; }
        public string OrdProdLn { get; set; }
        public int OrdSectsNum { get; set; }
        /// <summary>
        /// Nullable like the other quantities, so a missing total reads as null rather than zero.
        /// </summary>
        public Nullable<int> TotReqQty { get; set; }
    }
}
