/*
 * Holds one gate cross-reference row tying GateName to a work-center string and an hourly rate,
 * and collects the SectLaborContent rows linked to it.
 */
namespace T2DS_FIT
{
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class GatexRef
    {
        public GatexRef()
        {
            this.SectLaborContents = new HashSet<SectLaborContent>();
        }
    
        public string GateMESWorkCtr { get; set; }
        public string GateName { get; set; }
        /// <summary>
        /// Decimal, so a rate such as 12.5 operations per hour keeps its fraction.
        /// </summary>
        public decimal GateOpsPerHour { get; set; }
        public int GatexRefId { get; set; }
        public virtual ICollection<SectLaborContent> SectLaborContents { get; set; }
    }
}
