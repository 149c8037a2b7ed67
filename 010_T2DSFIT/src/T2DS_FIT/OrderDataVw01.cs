/*
 * Carries one flat row that joins an order, one of its lines, the assembly line and an assigned
 * associate, and has no behavior of its own. Members declared Nullable can be left unset. Plain
 * int members such as OrderId, OrderLineId and SEPlantId cannot be null and read as zero when
 * never assigned.
 */
namespace T2DS_FIT
{
    using System;
    
    public class OrderDataVw01
    {
        public int OrderId { get; set; }
        public int AssemLineId { get; set; }
        public string AssemLineAbbrv { get; set; }
        /// <summary>
        /// Every associate member is nullable or a string, so a row whose order line has no
        /// assignment can still be represented, with all associate members left empty.
        /// </summary>
        public Nullable<int> AssocAsgId { get; set; }
        public string AssocAssignTypeDesc { get; set; }
        public Nullable<int> AssocAssignTypeId { get; set; }
        public Nullable<int> AssocId { get; set; }
        public string AssocEmail { get; set; }
        public string AssocExt { get; set; }
        public string AssocFirstName { get; set; }
        public string AssocLastName { get; set; }
        public string AssocLogin { get; set; }
        public string AssocSESA { get; set; }
        public string OrderFO { get; set; }
        public string OrderJobName { get; set; }
        /// <summary>
        /// The Act, Cur and Org date members are independent nullable values, and none is derived
        /// from another here, so a caller must set each one it needs.
        /// </summary>
        public Nullable<System.DateTime> OrderLineActAssyStDt { get; set; }
        public Nullable<System.DateTime> OrderLineActEngrRelDt { get; set; }
        public Nullable<decimal> OrderLineBook { get; set; }
        public Nullable<System.DateTime> OrderLineCurAssyStDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurEngrRelDt { get; set; }
        public Nullable<System.DateTime> OrderLineCurTargetDt { get; set; }
        public string OrderLineDesc1 { get; set; }
        public string OrderLineElecClpx { get; set; }
        public Nullable<long> OrderLineEngComposite { get; set; }
        public string OrderLineEngrGrp { get; set; }
        /// <summary>
        /// Both ints are non-nullable and default to 0 when a row is built without them, so a 0
        /// here cannot be told apart from a missing value.
        /// </summary>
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
        public string OrderLinePeltCode { get; set; }
        public Nullable<int> OrderLineQty { get; set; }
        public string OrderLineSER { get; set; }
        public Nullable<System.DateTime> OrderLineShipDt { get; set; }
        public string OrderLineSL { get; set; }
        public string OrderLineSS { get; set; }
        public Nullable<System.DateTime> OrderLineTargetDt { get; set; }
        public int SEPlantId { get; set; }
        /// <summary>
        /// OrderLineShipped has three states: true, false, or null when unknown. OrderLineShippedDt
        /// is a separate member, and this class does not keep the two in step.
        /// </summary>
        public Nullable<bool> OrderLineShipped { get; set; }
        public Nullable<System.DateTime> OrderLineShippedDt { get; set; }
    }
}
