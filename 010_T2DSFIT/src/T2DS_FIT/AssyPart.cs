/*
 * Describes an assembly part with its number, descriptions, flags, cost figures, unit and vendor.
 * It also holds the ProdFlowLane and TPickLoc1 objects that refer to it by AssyPartId, both
 * starting as empty sets.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public partial class AssyPart
    {
        public AssyPart()
        {
            this.ProdFlowLanes = new HashSet<ProdFlowLane>();
            this.TPickLoc1 = new HashSet<TPickLoc1>();
        }
    
        public virtual ICollection<ProdFlowLane> ProdFlowLanes { get; set; }
        public virtual ICollection<TPickLoc1> TPickLoc1 { get; set; }
    
        public string AssyDesc1 { get; set; }
        public string AssyDesc2 { get; set; }
        /// <summary>
        /// A byte rather than the nullable bool used for active flags on other classes, so callers
        /// compare it as a number, not as true or false.
        /// </summary>
        public byte AssyPartActive { get; set; }
        public int AssyPartId { get; set; }
        public string AssyPartNum { get; set; }
        public byte BuyMake { get; set; }
        public string CostCode { get; set; }
        public Nullable<System.DateTime> DateAdded { get; set; }
        public int ItemType { get; set; }
        public Nullable<decimal> LaborCost { get; set; }
        public Nullable<decimal> MaterialCost { get; set; }
        public Nullable<decimal> O08FBUR { get; set; }
        public Nullable<decimal> O09PBUR { get; set; }
        public Nullable<decimal> O10AMU { get; set; }
        public Nullable<decimal> O11VBUR { get; set; }
        public string OFOKanban { get; set; }
        public Nullable<decimal> OveheadCost { get; set; }
        public int Routing { get; set; }
        /// <summary>
        /// No property here derives UnitCost from the labor, material or overhead costs; each cost
        /// is stored on its own and may be null.
        /// </summary>
        public Nullable<decimal> UnitCost { get; set; }
        public string UOM { get; set; }
        public string Vendor { get; set; }
    }
}
