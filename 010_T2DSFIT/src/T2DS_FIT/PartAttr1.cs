/*
 * Describes an attribute of one PartType, linked by PartTypeId, with a long code, a description
 * and an optional active flag.
 */
namespace T2DS_FIT
{
    using System;
    
    public partial class PartAttr1
    {
        public virtual PartType PartType { get; set; }
    
        public int PartAttr1Id { get; set; }
        public Nullable<bool> PartAttrActive { get; set; }
        public long PartAttrCode { get; set; }
        public string PartAttrDesc { get; set; }
        public int PartTypeId { get; set; }
    }
}
