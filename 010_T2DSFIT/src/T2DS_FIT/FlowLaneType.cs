/*
 * Holds one flow-lane type lookup row with abbreviation, description and optional control, order
 * and value numbers, and collects the ProdFlowLane rows that use it.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class FlowLaneType
    {
        public FlowLaneType()
        {
            // Empty set rather than null, so new types can collect lanes at once.
            this.ProdFlowLanes = new HashSet<ProdFlowLane>();
        }
    
        public string FLTypeAbbr { get; set; }
        public Nullable<bool> FLTypeActive { get; set; }
        public Nullable<int> FLTypeControl { get; set; }
        public string FLTypeDesc { get; set; }
        public int FLTypeId { get; set; }
        /// <summary>
        /// Nullable; in an ascending LINQ to Objects OrderBy on this field, rows with null come
        /// before any numbered row.
        /// </summary>
        public Nullable<int> FLTypeOrder { get; set; }
        public Nullable<int> FLTypeValue { get; set; }
        public virtual ICollection<ProdFlowLane> ProdFlowLanes { get; set; }
    }
}
