/*
 * Describes one section of an OrderLine, with its number, product and work center text, and its
 * scheduled and actual dates. It has three child sets (OrdFASExtDtl, ProdFlowLane,
 * SectionsRouting) that start empty and refer back by OrdSectsId.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public partial class OrdSection
    {
        public OrdSection()
        {
            this.OrdFASExtDtls = new HashSet<OrdFASExtDtl>();
            this.ProdFlowLanes = new HashSet<ProdFlowLane>();
            this.SectionsRoutings = new HashSet<SectionsRouting>();
        }
    
        public virtual OrderLine OrderLine { get; set; }
        public virtual ICollection<OrdFASExtDtl> OrdFASExtDtls { get; set; }
        public virtual ICollection<ProdFlowLane> ProdFlowLanes { get; set; }
        public virtual ICollection<SectionsRouting> SectionsRoutings { get; set; }
    
        public int OrderLineId { get; set; }
        public string OrdSectsCryptRt { get; set; }
        public string OrdSectsCurrWorkCtr { get; set; }
        /// <summary>
        /// Each date here is nullable; an unset date reads as null, so code comparing dates must
        /// handle that case first.
        /// </summary>
        public Nullable<System.DateTime> OrdSectsFabActDt { get; set; }
        public Nullable<System.DateTime> OrdSectsFabSchDt { get; set; }
        public Nullable<int> OrdSectShipSpt { get; set; }
        public int OrdSectsId { get; set; }
        /// <summary>
        /// OrdSectsNum is a separate value from the OrdSectsId key.
        /// </summary>
        public int OrdSectsNum { get; set; }
        public string OrdSectsProdNum { get; set; }
        public Nullable<System.DateTime> OrdSectsRelActDt { get; set; }
        public Nullable<System.DateTime> OrdSectsRelMfg { get; set; }
        public Nullable<System.DateTime> OrdSectsRelSchDt { get; set; }
    }
}
