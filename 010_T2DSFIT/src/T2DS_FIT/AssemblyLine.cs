/*
 * Describes an assembly line that belongs to one SEPlant, with collections of its OrderLine and
 * ProductionCount objects that start empty in the constructor.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public partial class AssemblyLine
    {
        public AssemblyLine()
        {
            this.OrderLines = new HashSet<OrderLine>();
            this.ProductionCounts = new HashSet<ProductionCount>();
        }
    
        public virtual ICollection<OrderLine> OrderLines { get; set; }
        public virtual ICollection<ProductionCount> ProductionCounts { get; set; }
        public virtual SEPlant SEPlant { get; set; }
    
        public string AssemLineAbbrv { get; set; }
        public Nullable<bool> AssemLineActive { get; set; }
        public int AssemLineId { get; set; }
        public string AssemLineName { get; set; }
        public Nullable<byte> AssemLineValue { get; set; }
        /// <summary>
        /// Plain key of the owning plant, kept beside the SEPlant reference; nothing in this class
        /// keeps the two in step.
        /// </summary>
        public int SEPlantId { get; set; }
    }
}
