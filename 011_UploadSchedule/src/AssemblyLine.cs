/*
 * Holds an assembly line's data, tied to one SEPlant by SEPlantId and to its OrderLine records.
 */
namespace UploadSchedule
{
    using System;
    using System.Collections.Generic;
    
    public class AssemblyLine
    {
        public AssemblyLine()
        {
            // Starts the collection empty, so new instances can have order lines added without a
            // null check.
            this.OrderLines = new HashSet<OrderLine>();
        }
    
        public int AssemLineId { get; set; }
        public int SEPlantId { get; set; }
        public string AssemLineAbbrv { get; set; }
        public string AssemLineName { get; set; }
        public Nullable<byte> AssemLineValue { get; set; }
        public Nullable<bool> AssemLineActive { get; set; }
    
        public virtual SEPlant SEPlant { get; set; }
        public virtual ICollection<OrderLine> OrderLines { get; set; }
    }
}
