/*
 * Links one Associate to one AssocAssignType through their int ids, adding a text field, its own
 * id and an optional active flag.
 */
namespace T2DS_FIT
{
    using System;
    
    public partial class AssocLookup
    {
        public virtual AssocAssignType AssocAssignType { get; set; }
        public virtual Associate Associate { get; set; }
    
        public int AssocAssignTypeId { get; set; }
        public int AssocId { get; set; }
        public Nullable<bool> AssocLookupActive { get; set; }
        public string AssocLookupField { get; set; }
        public int AssocLookupId { get; set; }
    }
}
