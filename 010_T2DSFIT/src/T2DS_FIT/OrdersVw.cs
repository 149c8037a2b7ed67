/*
 * Carries one flat record with no references to other objects. It combines fields that also appear
 * on AssemblyLine, SEOrder, OrdSection and SEPlant with order-line quantity, date, shipping and
 * text fields and a Q2C value. Changing a value here changes none of those objects.
 */
namespace T2DS_FIT
{
    using System;
    
    public partial class OrdersVw
    {
        public string AssemLineAbbrv { get; set; }
        public Nullable<bool> AssemLineActive { get; set; }
        public int AssemLineId { get; set; }
        public string AssemLineName { get; set; }
        public Nullable<byte> AssemLineValue { get; set; }
        public string OrderFO { get; set; }
        public int OrderId { get; set; }
        public string OrderJobName { get; set; }
        public int OrderLineId { get; set; }
        public string OrderLineNum { get; set; }
        public Nullable<int> OrderLineQty { get; set; }
        public string OrderLineSER { get; set; }
        public Nullable<System.DateTime> OrderLineShipDt { get; set; }
        /// <summary>
        /// The shipped flag and shipped date are separate values; nothing here keeps them
        /// consistent, and either one may be null.
        /// </summary>
        public Nullable<bool> OrderLineShipped { get; set; }
        public Nullable<System.DateTime> OrderLineShippedDt { get; set; }
        public string OrderLineSL { get; set; }
        public string OrderLineSS { get; set; }
        public Nullable<System.DateTime> OrderLineTargetDt { get; set; }
        public string OrderPurchaser { get; set; }
        public string OrdSectsCryptRt { get; set; }
        public string OrdSectsCurrWorkCtr { get; set; }
        /// <summary>
        /// OrdSectsId, OrderLineId, OrderId, AssemLineId and SEPlantId are all non-nullable ints,
        /// so each record carries all five ids.
        /// </summary>
        public int OrdSectsId { get; set; }
        public int OrdSectsNum { get; set; }
        public string OrdSectsProdNum { get; set; }
        public Nullable<System.DateTime> OrdSectsRelMfg { get; set; }
        public string Q2C { get; set; }
        public Nullable<bool> SEPlantActive { get; set; }
        public string SEPlantCity { get; set; }
        public string SEPlantDesin { get; set; }
        public int SEPlantId { get; set; }
        public string SEPlantName { get; set; }
        public string SEPlantState { get; set; }
        public Nullable<byte> SEPlantValue { get; set; }
    }
}
