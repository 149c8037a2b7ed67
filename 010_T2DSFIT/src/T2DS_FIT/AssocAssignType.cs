/*
 * Describes a kind of associate assignment, with its code, description, active flag and value,
 * plus collections of the AssocLookup and OrdLineAssocAssigned objects that point back to it by
 * AssocAssignTypeId.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public partial class AssocAssignType
    {
        public AssocAssignType()
        {
            this.AssocLookups = new HashSet<AssocLookup>();
            this.OrdLineAssocAssigneds = new HashSet<OrdLineAssocAssigned>();
        }
    
        public virtual ICollection<AssocLookup> AssocLookups { get; set; }
        public virtual ICollection<OrdLineAssocAssigned> OrdLineAssocAssigneds { get; set; }
    
        /// <summary>
        /// Null is a third state here, distinct from false.
        /// </summary>
        public Nullable<bool> AssocAssignTypeActive { get; set; }
        public long AssocAssignTypeCode { get; set; }
        public string AssocAssignTypeDesc { get; set; }
        public int AssocAssignTypeId { get; set; }
        public int AssocAssignTypeValue { get; set; }
    }
}
