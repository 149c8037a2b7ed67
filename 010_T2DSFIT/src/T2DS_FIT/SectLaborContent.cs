/*
 * Ties one order section id to one GatexRef and records the section's total operation count.
 */
namespace T2DS_FIT
{
    public partial class SectLaborContent
    {
        public virtual GatexRef GatexRef { get; set; }
    
        public int GatexRefId { get; set; }
        public int OrdSectsId { get; set; }
        public int SectLaborContentId { get; set; }
        public int SectTotalOperations { get; set; }
    }
}
