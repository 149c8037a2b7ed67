/*
 * Holds one KPI data value stored as text in FabKPIData1 with a byte FabKPIDataType, linked to its
 * FabKPIsDef row through FabKPIsId.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class FabKPIData
    {
        /// <summary>
        /// Nullable, so an unset active flag is neither true nor false.
        /// </summary>
        public Nullable<bool> FabKPIActive { get; set; }
        public string FabKPIData1 { get; set; }
        public int FabKPIDataId { get; set; }
        public byte FabKPIDataType { get; set; }
        public virtual FabKPIsDef FabKPIsDef { get; set; }
        public int FabKPIsId { get; set; }
    }
}
