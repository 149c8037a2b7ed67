/*
 * Defines a named measure with its unit, rule number, value and MIN and MAX bounds, and holds its
 * FabKPIData entries in a set that starts empty.
 */
namespace T2DS_FIT
{
    using System.Collections.Generic;
    
    public partial class FabKPIsDef
    {
        public FabKPIsDef()
        {
            this.FabKPIDatas = new HashSet<FabKPIData>();
        }
    
        public virtual ICollection<FabKPIData> FabKPIDatas { get; set; }
    
        public int FabKPIsId { get; set; }
        public decimal FabKPIsMAX { get; set; }
        public decimal FabKPIsMIN { get; set; }
        public string FabKPIsName { get; set; }
        public int FabKPIsRule { get; set; }
        public string FabKPIsUOM { get; set; }
        public int FabKPIsValue { get; set; }
    }
}
