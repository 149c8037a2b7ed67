/*
 * Ties one AssyPart, one PartType and one TPickType together at a location, with an optional group
 * number and notes; each link is held as an int id and a reference.
 */
namespace T2DS_FIT
{
    using System;
    
    public partial class TPickLoc1
    {
        public virtual AssyPart AssyPart { get; set; }
        public virtual PartType PartType { get; set; }
        public virtual TPickType TPickType { get; set; }
    
        public int AssyPartId { get; set; }
        public Nullable<int> GroupNum { get; set; }
        public string Location { get; set; }
        public int PartTypeId { get; set; }
        public int PickTypeId { get; set; }
        public string SpNotes { get; set; }
        public int TPkLoc1Id { get; set; }
    }
}
