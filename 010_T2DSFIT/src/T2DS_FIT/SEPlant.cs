/*
 * Describes a plant with its name, designation, city, state, value and active flag. It holds its
 * AssemblyLine and DepartmentLevel1 objects in sets that start empty, and AssemblyLine refers back
 * through SEPlantId.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public partial class SEPlant
    {
        public SEPlant()
        {
            this.AssemblyLines = new HashSet<AssemblyLine>();
            this.DepartmentLevel1 = new HashSet<DepartmentLevel1>();
        }
    
        public virtual ICollection<AssemblyLine> AssemblyLines { get; set; }
        public virtual ICollection<DepartmentLevel1> DepartmentLevel1 { get; set; }
    
        public Nullable<bool> SEPlantActive { get; set; }
        public string SEPlantCity { get; set; }
        public string SEPlantDesin { get; set; }
        public int SEPlantId { get; set; }
        public string SEPlantName { get; set; }
        public string SEPlantState { get; set; }
        public Nullable<byte> SEPlantValue { get; set; }
    }
}
