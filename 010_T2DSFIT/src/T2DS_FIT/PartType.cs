/*
 * Describes a part type with a long code, a description and an optional active flag. It holds the
 * PartAttr1 and TPickLoc1 objects that refer to it, and both sets start empty.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public partial class PartType
    {
        public PartType()
        {
            this.PartAttr1 = new HashSet<PartAttr1>();
            this.TPickLoc1 = new HashSet<TPickLoc1>();
        }
    
        public virtual ICollection<TPickLoc1> TPickLoc1 { get; set; }
        public virtual ICollection<PartAttr1> PartAttr1 { get; set; }
    
        public Nullable<bool> PartTypeActive { get; set; }
        public long PartTypeCode { get; set; }
        public string PartTypeDesc { get; set; }
        public int PartTypeId { get; set; }
    }
}
