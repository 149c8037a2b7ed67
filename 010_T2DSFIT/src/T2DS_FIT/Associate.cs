/*
 * Describes an associate: contact and login fields, flags and a privilege value, plus eight
 * collections of related assignment, lookup, follow-up, comment and status objects. The
 * constructor gives every collection an empty HashSet, so a new associate can take children right
 * away.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public partial class Associate
    {
        public Associate()
        {
            this.AssocAssigneds = new HashSet<AssocAssigned>();
            this.AssocLookups = new HashSet<AssocLookup>();
            this.OrderFollowUpTypes = new HashSet<OrderFollowUpType>();
            this.OrderLineComments = new HashSet<OrderLineComment>();
            // OrderLineComments and OrderLineStats each come as two collections, matching
            // OrderLineStat's two Associate references; which collection lines up with which
            // reference is not set in this class.
            this.OrderLineComments1 = new HashSet<OrderLineComment>();
            this.OrderLineStats = new HashSet<OrderLineStat>();
            this.OrderLineStats1 = new HashSet<OrderLineStat>();
            this.OrdLineAssocAssigneds = new HashSet<OrdLineAssocAssigned>();
        }
    
        public virtual ICollection<AssocAssigned> AssocAssigneds { get; set; }
        public virtual ICollection<AssocLookup> AssocLookups { get; set; }
        public virtual ICollection<OrderFollowUpType> OrderFollowUpTypes { get; set; }
        public virtual ICollection<OrderLineComment> OrderLineComments { get; set; }
        public virtual ICollection<OrderLineComment> OrderLineComments1 { get; set; }
        public virtual ICollection<OrderLineStat> OrderLineStats { get; set; }
        public virtual ICollection<OrderLineStat> OrderLineStats1 { get; set; }
        public virtual ICollection<OrdLineAssocAssigned> OrdLineAssocAssigneds { get; set; }
    
        public Nullable<bool> AssocActive { get; set; }
        public string AssocEmail { get; set; }
        public int AssocEmpId { get; set; }
        public string AssocExt { get; set; }
        public string AssocFirstName { get; set; }
        /// <summary>
        /// Key value that AssocAssigned, AssocLookup and OrdLineAssocAssigned carry in their own
        /// AssocId.
        /// </summary>
        public int AssocId { get; set; }
        public string AssocLaborName { get; set; }
        public string AssocLastName { get; set; }
        public string AssocLogin { get; set; }
        public string AssocPhone { get; set; }
        public Nullable<bool> AssocQCInsp { get; set; }
        public string AssocSESA { get; set; }
        /// <summary>
        /// AssocAssignVw has every other scalar field of this class but not this one.
        /// </summary>
        public Nullable<long> AssocUserPriv { get; set; }
    }
}
