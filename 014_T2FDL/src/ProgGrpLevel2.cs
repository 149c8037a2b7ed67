/*
 * Holds one second-level program group. It carries a ProgGrpL1Id and a ProgGrpLevel1 reference
 * upward, and the constructor starts the level-three collection as an empty HashSet rather than
 * null.
 */
using System;
using System.Collections.Generic;

namespace T2_FDL
{
    public class ProgGrpLevel2
    {
        public ProgGrpLevel2()
        {
            this.ProgGrpLevel3 = new HashSet<ProgGrpLevel3>();
        }

        public int ProgGrpL2Id { get; set; }
        public int ProgGrpL1Id { get; set; }
        public string ProgGrpL2Abbrv { get; set; }
        public string ProgGrpL2Name { get; set; }
        public byte ProgGrpL2Value { get; set; }
        public Nullable<bool> ProgGrpL2Active { get; set; }
    
        public virtual ProgGrpLevel1 ProgGrpLevel1 { get; set; }
        public virtual ICollection<ProgGrpLevel3> ProgGrpLevel3 { get; set; }
    }
}
