/*
 * Stores extended scheduling and effort data for one order line: parallel nullable dates under
 * Act, Cur and Org prefixes, hour counts, complexity codes and money amounts, plus a single
 * reference back to its OrderLine. It has no methods, so every value is whatever the loader or
 * caller assigned.
 */
namespace T2DS_FIT
{
    using System;
    
    public class OrderLinesExt
    {
        /// <summary>
        /// Each milestone appears up to three times, under the Act, Cur and Org prefixes, as in
        /// OrderLineActAssyStDt, OrderLineCurAssyStDt and OrderLineOrgAssyStDt. They are separate
        /// fields, and nothing here copies one into another.
        /// </summary>
        public Nullable<System.DateTime> OrderLineActAECompDt { get; set; }
        public Nullable<System.DateTime> OrderLineActAppElecDt { get; set; }
        public Nullable<System.DateTime> OrderLineActAppSentDt { get; set; }
        public Nullable<System.DateTime> OrderLineActAssyStDt { get; set; }
        public Nullable<System.DateTime> OrderLineActCustRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineActEECompDt { get; set; }
        public Nullable<System.DateTime> OrderLineActEngrRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineActMechDDDt { get; set; }
        /// <summary>
        /// Hour members are nullable ints, so null means no figure was given, while 0 is a real
        /// zero count.
        /// </summary>
        public Nullable<int> OrderLineAEHrs { get; set; }
        public Nullable<decimal> OrderLineBook { get; set; }
        public string OrderLineCOTPP { get; set; }
        public string OrderLineCplxA { get; set; }
        public string OrderLineCplxB { get; set; }
        public string OrderLineCplxC { get; set; }
        public Nullable<System.DateTime> OrderLineCurAECompDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurAppElecDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurAppSentDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurAssyStDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurCustRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurEECompDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurEngrRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurMechDDDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurTargetDt { get; set; }
        public string OrderLineDesc1 { get; set; }
        public Nullable<int> OrderLineEDHrs { get; set; }
        public string OrderLineElecClpx { get; set; }
        public Nullable<long> OrderLineEngComposite { get; set; }
        public string OrderLineEngrGrp { get; set; }
        /// <summary>
        /// OrderLineExtId and OrderLineId are non-nullable, so a new instance holds 0 in both until
        /// they are assigned.
        /// </summary>
        public int OrderLineExtId { get; set; }
        public int OrderLineId { get; set; }
        public Nullable<int> OrderLineMDHrs { get; set; }
        public string OrderLineMechClpx { get; set; }
        public Nullable<System.DateTime> OrderLineNB4Dt { get; set; }
        public Nullable<decimal> OrderLineNet { get; set; }
        public Nullable<System.DateTime> OrderLineOrgAECompDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgAppElecDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgAppSentDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgAssyStDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgCustRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgEECompDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgEngrRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgMechDDDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgShipDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgTargetDt { get; set; }
        public string OrderLinePeltCode { get; set; }
        public string OrderLineSER { get; set; }
        /// <summary>
        /// OrderStatus is a nullable long rather than text, so code reading it must handle null
        /// before treating it as a number.
        /// </summary>
        public Nullable<long> OrderStatus { get; set; }
    
        /// <summary>
        /// Virtual so Entity Framework can use a lazy-loading proxy when that is enabled; in that
        /// case the first read may run a query.
        /// </summary>
        public virtual OrderLine OrderLine { get; set; }
    }
}
