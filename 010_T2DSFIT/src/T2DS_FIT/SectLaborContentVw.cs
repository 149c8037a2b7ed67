/*
 * Carries one flat record with no object references. It combines gate, order, order-line, section,
 * plant and assembly line text with operation counts, labor hours and a shipped date.
 */
namespace T2DS_FIT
{
    using System;
    
    public partial class SectLaborContentVw
    {
        public string AssemLineAbbrv { get; set; }
        public string GateMESWorkCtr { get; set; }
        public string GateName { get; set; }
        public int GateOpsPerHour { get; set; }
        /// <summary>
        /// Of the counts, only labor hours is nullable; GateOpsPerHour and SectTotalOperations
        /// default to zero.
        /// </summary>
        public Nullable<int> LaborHrs { get; set; }
        public string OrderFO { get; set; }
        public string OrderJobName { get; set; }
        public string OrderLineNum { get; set; }
        public string OrderLineSL { get; set; }
        public string OrderLineSS { get; set; }
        public Nullable<int> OrdSectShipSpt { get; set; }
        public int OrdSectsNum { get; set; }
        public int SectTotalOperations { get; set; }
        public string SEPlantDesin { get; set; }
        public Nullable<System.DateTime> ShippedDate { get; set; }
    }
}
