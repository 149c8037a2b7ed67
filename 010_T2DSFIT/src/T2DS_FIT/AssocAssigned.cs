/*
 * Ties one Associate, by AssocId, to an assignment id and a long area composite value.
 */
namespace T2DS_FIT
{
    public partial class AssocAssigned
    {
        public virtual Associate Associate { get; set; }
    
        public long AssocAreaComposite { get; set; }
        public int AssocAsgId { get; set; }
        public int AssocId { get; set; }
    }
}
