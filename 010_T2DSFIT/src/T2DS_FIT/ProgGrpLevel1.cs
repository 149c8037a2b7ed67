/*
 * Holds one top-level program group row with abbreviation, name, byte value and active flag, and
 * owns the ProgGrpLevel2 rows beneath it in a three-level chain.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class ProgGrpLevel1
    {
        public ProgGrpLevel1()
        {
            // An empty set rather than null lets a new group take children before it is saved.
            this.ProgGrpLevel2 = new HashSet<ProgGrpLevel2>();
        }
    
        public string ProgGrpL1Abbrv { get; set; }
        public Nullable<bool> ProgGrpL1Active { get; set; }
        public int ProgGrpL1Id { get; set; }
        public string ProgGrpL1Name { get; set; }
        /// <summary>
        /// A byte, so values run from 0 to 255.
        /// </summary>
        public byte ProgGrpL1Value { get; set; }
        public virtual ICollection<ProgGrpLevel2> ProgGrpLevel2 { get; set; }
    }
}
