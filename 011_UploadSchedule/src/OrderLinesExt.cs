/*
 * Extends one OrderLine, linked by OrderLineId, with amounts, code strings, hour counts and many
 * dates. Most milestones come as an Org, Cur and Act triple, such as OrderLineOrgEngrRelDt,
 * OrderLineCurEngrRelDt and OrderLineActEngrRelDt. Each date is nullable on its own, so any one
 * can be missing while the others are set.
 */
using System;

namespace UploadSchedule
{
    public class OrderLinesExt
    {
        public int OrderLineExtId { get; set; }
        public int OrderLineId { get; set; }
        public string OrderLineSER { get; set; }
        /// <summary>
        /// Both amounts are nullable decimals, so a missing amount stays distinct from a zero
        /// amount.
        /// </summary>
        public Nullable<decimal> OrderLineBook { get; set; }
        public Nullable<decimal> OrderLineNet { get; set; }
        public Nullable<System.DateTime> OrderLineOrgTargetDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgShipDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgAssyStDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurAssyStDt { get; set; }
        public Nullable<System.DateTime> OrderLineActAssyStDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgEngrRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurEngrRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineActEngrRelDt { get; set; }
        /// <summary>
        /// OrderLineNB4Dt stands alone, with no Org, Cur or Act counterparts.
        /// </summary>
        public Nullable<System.DateTime> OrderLineNB4Dt { get; set; }
        public string OrderLineMechClpx { get; set; }
        public string OrderLineElecClpx { get; set; }
        public string OrderLineEngrGrp { get; set; }
        /// <summary>
        /// OrderLineEngComposite and OrderStatus are nullable longs, wider than the nullable int
        /// hour fields further down.
        /// </summary>
        public Nullable<long> OrderLineEngComposite { get; set; }
        public string OrderLinePeltCode { get; set; }
        /// <summary>
        /// OrderLineCurTargetDt pairs with OrderLineOrgTargetDt above but has no Act form, unlike
        /// the full triples.
        /// </summary>
        public Nullable<System.DateTime> OrderLineCurTargetDt { get; set; }
        public string OrderLineDesc1 { get; set; }
        /// <summary>
        /// Status here is a nullable number, while OrderLineStat keeps its status as a string.
        /// </summary>
        public Nullable<long> OrderStatus { get; set; }
        public Nullable<System.DateTime> OrderLineOrgCustRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurCustRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineActCustRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgMechDDDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurMechDDDt { get; set; }
        public Nullable<System.DateTime> OrderLineActMechDDDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgAECompDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurAECompDt { get; set; }
        public Nullable<System.DateTime> OrderLineActAECompDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgEECompDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurEECompDt { get; set; }
        public Nullable<System.DateTime> OrderLineActEECompDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgAppElecDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurAppElecDt { get; set; }
        public Nullable<System.DateTime> OrderLineActAppElecDt { get; set; }
        public Nullable<System.DateTime> OrderLineOrgAppSentDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurAppSentDt { get; set; }
        public Nullable<System.DateTime> OrderLineActAppSentDt { get; set; }
        /// <summary>
        /// OrderLineCplxA, B and C are free strings next to OrderLineMechClpx and
        /// OrderLineElecClpx; nothing in this class links their values.
        /// </summary>
        public string OrderLineCplxA { get; set; }
        public string OrderLineCplxB { get; set; }
        public string OrderLineCplxC { get; set; }
        /// <summary>
        /// Hours are whole numbers; null means none recorded, which is not the same as 0.
        /// </summary>
        public Nullable<int> OrderLineAEHrs { get; set; }
        public Nullable<int> OrderLineMDHrs { get; set; }
        public Nullable<int> OrderLineEDHrs { get; set; }
        public string OrderLineCOTPP { get; set; }
        /// <summary>
        /// Only this one navigation property appears, with no collection, so each row points to
        /// exactly one OrderLine.
        /// </summary>
        public virtual OrderLine OrderLine { get; set; }
    }
}
