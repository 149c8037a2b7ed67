/*
 * Holds one top-level department row in the Entity Framework model, tied to a plant through
 * SEPlantId and owning the second-level departments beneath it.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class DepartmentLevel1
    {
        public DepartmentLevel1()
        {
            // Starting with an empty set lets code add child departments to a new instance without
            // a null check.
            this.DepartmentLevel2 = new HashSet<DepartmentLevel2>();
        }
    
        public virtual ICollection<DepartmentLevel2> DepartmentLevel2 { get; set; }
        public string DeptL1Abbrv { get; set; }
        public Nullable<bool> DeptL1Active { get; set; }
        public int DeptL1Id { get; set; }
        public string DeptL1Name { get; set; }
        /// <summary>
        /// A byte, so DeptL1Value only holds 0 to 255.
        /// </summary>
        public byte DeptL1Value { get; set; }
        public virtual SEPlant SEPlant { get; set; }
        public int SEPlantId { get; set; }
    }
}
