/*
 * Holds one production work-center cross-reference row mapping ProdWorkCtr and its name to a byte
 * value, to values at the three ProgGrp levels, and to an optional active flag.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class ProdWCXref
    {
        public Nullable<bool> ProdWCXrefActive { get; set; }
        public int    ProdWCXrefId { get; set; }
        public byte   ProdWCXrefValue { get; set; }
        public string ProdWorkCtr { get; set; }
        public string ProdWorkCtrName { get; set; }
        /// <summary>
        /// These are ints while ProgGrpLevelN values are bytes, so comparing them widens the byte
        /// implicitly with no cast.
        /// </summary>
        public int    ProgGrpL1Value { get; set; }
        public int    ProgGrpL2Value { get; set; }
        public int    ProgGrpL3Value { get; set; }
    }
}
