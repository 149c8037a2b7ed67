/*
 * Holds one second-level program group row, linked up to ProgGrpLevel1 through ProgGrpL1Id and
 * down to its ProgGrpLevel3 rows.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class ProgGrpLevel2
    {
        public ProgGrpLevel2()
        {
            // An empty set rather than null lets a new group take third-level children before it
            // is saved.
            this.ProgGrpLevel3 = new HashSet<ProgGrpLevel3>();
        }
    
        public int ProgGrpL1Id { get; set; }
        public string ProgGrpL2Abbrv { get; set; }
        /// <summary>
        /// Three-valued: ProgGrpL2Active == true treats null the same as false.
        /// </summary>
        public Nullable<bool> ProgGrpL2Active { get; set; }
        public int ProgGrpL2Id { get; set; }
        public string ProgGrpL2Name { get; set; }
        public byte ProgGrpL2Value { get; set; }
        public virtual ProgGrpLevel1 ProgGrpLevel1 { get; set; }
        public virtual ICollection<ProgGrpLevel3> ProgGrpLevel3 { get; set; }
    }
}
