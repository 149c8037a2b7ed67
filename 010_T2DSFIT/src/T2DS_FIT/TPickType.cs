/*
 * Describes a pick type with an abbreviation, a description and two optional int values. It holds
 * the TPickLoc1 entries that refer to it in a set that starts empty.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public partial class TPickType
    {
        public TPickType()
        {
            this.TPickLoc1 = new HashSet<TPickLoc1>();
        }
    
        public virtual ICollection<TPickLoc1> TPickLoc1 { get; set; }
    
        public Nullable<int> PControl { get; set; }
        public int PickTypeId { get; set; }
        public Nullable<int> POrder { get; set; }
        public string PTypeAbbr { get; set; }
        public string PTypeDesc { get; set; }
    }
}
