/*
 * Records that one Associate is assigned to one OrderLine under one AssocAssignType, with each
 * link held both as an int id and as a reference.
 */
namespace T2DS_FIT
{
    public partial class OrdLineAssocAssigned
    {
        public virtual AssocAssignType AssocAssignType { get; set; }
        public virtual Associate Associate { get; set; }
        public virtual OrderLine OrderLine { get; set; }
    
        public int AssocAsgId { get; set; }
        public int AssocAssignTypeId { get; set; }
        public int AssocId { get; set; }
        public int OrderLineId { get; set; }
    }
}
