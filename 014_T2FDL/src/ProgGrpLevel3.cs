/*
 * Holds one third-level program group, which keeps a ProgGrpL2Id and a ProgGrpLevel2 reference
 * upward but has no child collection.
 */
using System;

namespace T2_FDL
{
    public class ProgGrpLevel3
    {
        public int ProgGrpL3Id { get; set; }
        public int ProgGrpL2Id { get; set; }
        public string ProgGrpL3Abbrv { get; set; }
        public string ProgGrpL3Name { get; set; }
        public byte ProgGrpL3Value { get; set; }
        public Nullable<bool> ProgGrpL3Active { get; set; }
    
        public virtual ProgGrpLevel2 ProgGrpLevel2 { get; set; }
    }
}
