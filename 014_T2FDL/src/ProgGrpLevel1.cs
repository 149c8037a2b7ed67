/*
 * Holds one top-level program group with id, abbreviation, name, byte value and nullable active
 * flag; the constructor starts its level-two collection as an empty HashSet rather than null.
 */
using System;
using System.Collections.Generic;

namespace T2_FDL
{
    public class ProgGrpLevel1
    {
        public ProgGrpLevel1()
        {
            this.ProgGrpLevel2 = new HashSet<ProgGrpLevel2>();
        }

        public int ProgGrpL1Id { get; set; }
        public string ProgGrpL1Abbrv { get; set; }
        public string ProgGrpL1Name { get; set; }
        public byte ProgGrpL1Value { get; set; }
        public Nullable<bool> ProgGrpL1Active { get; set; }
    
        public virtual ICollection<ProgGrpLevel2> ProgGrpLevel2 { get; set; }
    }
}
