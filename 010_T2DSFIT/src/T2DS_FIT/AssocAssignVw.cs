/*
 * Carries a flat set of associate fields with the same names as on Associate, minus AssocUserPriv,
 * together with AssocAsgId and AssocAreaComposite as found on AssocAssigned. It has no references
 * to other objects, so setting a value here changes no Associate.
 */
namespace T2DS_FIT
{
    using System;
    
    public partial class AssocAssignVw
    {
        public Nullable<bool> AssocActive { get; set; }
        public long AssocAreaComposite { get; set; }
        public int AssocAsgId { get; set; }
        public string AssocEmail { get; set; }
        public int AssocEmpId { get; set; }
        public string AssocExt { get; set; }
        public string AssocFirstName { get; set; }
        public int AssocId { get; set; }
        public string AssocLaborName { get; set; }
        public string AssocLastName { get; set; }
        public string AssocLogin { get; set; }
        public string AssocPhone { get; set; }
        public Nullable<bool> AssocQCInsp { get; set; }
        public string AssocSESA { get; set; }
    }
}
