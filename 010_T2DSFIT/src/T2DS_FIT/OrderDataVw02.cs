/*
 * Plain data row with get/set properties and no behaviour of its own. SE0085CTEntities exposes it
 * through its OrderDataVw02 DbSet, so Entity Framework creates and fills instances from query
 * results. The mix of plain and Nullable types sets which columns may come back empty.
 */
namespace T2DS_FIT
{
    using System;
    
    public class OrderDataVw02
    {
        public string AssemLineAbbrv { get; set; }
        /// <summary>
        /// This is one of six non-nullable int properties here, with OrderId, OrderLineExtId,
        /// OrderLineId, OrdFASExtId and SEPlantId. A row with null in any of them cannot be loaded
        /// into this type, while the Nullable&lt;int&gt; members simply stay null.
        /// </summary>
        public int AssemLineId { get; set; }
        public Nullable<int> AssocAsgId { get; set; }
        public string AssocAssignTypeDesc { get; set; }
        public Nullable<int> AssocAssignTypeId { get; set; }
        public string AssocEmail { get; set; }
        public string AssocExt { get; set; }
        public string AssocFirstName { get; set; }
        public Nullable<int> AssocId { get; set; }
        public string AssocLastName { get; set; }
        public string AssocLogin { get; set; }
        public string AssocSESA { get; set; }
        public string FASAsmblLn { get; set; }
        public Nullable<int> FASCmplQty { get; set; }
        /// <summary>
        /// Check nullable dates such as this one with HasValue before reading .Value, because
        /// reading Value on a null date throws InvalidOperationException.
        /// </summary>
        public Nullable<System.DateTime> FASDueDt { get; set; }
        public string FASOrdNbr { get; set; }
        public Nullable<int> FASOrdQty { get; set; }
        public Nullable<int> FASPrgrsPnt { get; set; }
        public Nullable<int> FASUnfilledQty { get; set; }
        public string FASWorkCtr { get; set; }
        public Nullable<System.DateTime> OrdBldReqDt { get; set; }
        public Nullable<int> OrdBldReqSect { get; set; }
        public Nullable<int> OrdBldTimeSec { get; set; }
        /// <summary>
        /// Nullable&lt;bool&gt; has three states, so code that tests it must decide how null
        /// counts: OrdBuildReq == true is false for both false and null.
        /// </summary>
        public Nullable<bool> OrdBuildReq { get; set; }
        public string OrdCatlgNbr { get; set; }
        public string OrdCdDesc { get; set; }
        public string OrderFO { get; set; }
        public int OrderId { get; set; }
        public string OrderJobName { get; set; }
        public Nullable<System.DateTime> OrderLineActAssyStDt { get; set; }
        public Nullable<System.DateTime> OrderLineActEngrRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurAssyStDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurEngrRelDt { get; set; }
        public string OrderLineElecClpx { get; set; }
        /// <summary>
        /// This is the only long member, and OrderLineNet below is the only decimal. Both are
        /// nullable, so arithmetic on them yields null when the value is missing, e.g. OrderLineNet
        /// * 2 stays null.
        /// </summary>
        public Nullable<long> OrderLineEngComposite { get; set; }
        public string OrderLineEngrGrp { get; set; }
        public int OrderLineExtId { get; set; }
        public int OrderLineId { get; set; }
        public string OrderLineMechClpx { get; set; }
        public Nullable<System.DateTime> OrderLineNB4Dt { get; set; }
        public Nullable<decimal> OrderLineNet { get; set; }
        public string OrderLineNum { get; set; }
        public Nullable<System.DateTime> OrderLineOrgAssyStDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgEngrRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgShipDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgTargetDt { get; set; }
        public Nullable<int> OrderLineQty { get; set; }
        public string OrderLineSER { get; set; }
        public Nullable<System.DateTime> OrderLineShipDt { get; set; }
        public Nullable<bool> OrderLineShipped { get; set; }
        public Nullable<System.DateTime> OrderLineShippedDt { get; set; }
        public string OrderLineSL { get; set; }
        public string OrderLineSS { get; set; }
        public Nullable<System.DateTime> OrderLineTargetDt { get; set; }
        public string OrderPurchaser { get; set; }
        public int OrdFASExtId { get; set; }
        public string OrdMfgPartNbr { get; set; }
        public string OrdProdLn { get; set; }
        public int SEPlantId { get; set; }
    }
}
