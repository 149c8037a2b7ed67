/*
 * Holds one completion record keyed by CompId: a work center, a date, and completed and past-due
 * quantities, all non-nullable.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class FabCompWorkCtr
    {
        public System.DateTime CompDate { get; set; }
        public int CompId { get; set; }
        public int CompQty { get; set; }
        public string CompWorkCtr { get; set; }
        public int PastDueQty { get; set; }
    }
}
