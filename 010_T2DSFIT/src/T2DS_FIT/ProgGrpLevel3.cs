/*
 * Holds one third-level program group row, the leaf of the chain, linked up to ProgGrpLevel2
 * through ProgGrpL2Id, with no child collection.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class ProgGrpLevel3
    {
        public int ProgGrpL2Id { get; set; }
        public string ProgGrpL3Abbrv { get; set; }
        public Nullable<bool> ProgGrpL3Active { get; set; }
        public int ProgGrpL3Id { get; set; }
        public string ProgGrpL3Name { get; set; }
        /// <summary>
        /// A byte, so values run from 0 to 255.
        /// </summary>
        public byte ProgGrpL3Value { get; set; }
        public virtual ProgGrpLevel2 ProgGrpLevel2 { get; set; }
    }
}
