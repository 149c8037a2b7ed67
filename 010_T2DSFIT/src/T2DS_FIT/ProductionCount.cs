/*
 * Holds one production count row for an assembly line and work center on a given date, with
 * counted, backlog and WIP quantities, linked to AssemblyLine through AssemLineId.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class ProductionCount
    {
        public virtual AssemblyLine AssemblyLine { get; set; }
        public int AssemLineId { get; set; }
        /// <summary>
        /// All three quantities are non-nullable ints, so a missing database value would have no
        /// null to map to.
        /// </summary>
        public int ProdBklQty { get; set; }
        public System.DateTime ProdCntDate { get; set; }
        public int ProdCntId { get; set; }
        public int ProdCntQty { get; set; }
        public string ProdCntWorkCenter { get; set; }
        public int ProdWIPQty { get; set; }
    }
}
