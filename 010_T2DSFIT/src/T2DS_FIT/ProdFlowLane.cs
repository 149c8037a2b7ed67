/*
 * Places one AssyPart for one OrdSection in a lane of a given FlowLaneType, with an optional entry
 * date; each link is held as both an id and a reference.
 */
namespace T2DS_FIT
{
    using System;
    
    public partial class ProdFlowLane
    {
        public virtual AssyPart AssyPart { get; set; }
        public virtual FlowLaneType FlowLaneType { get; set; }
        public virtual OrdSection OrdSection { get; set; }
    
        public int AssyPartId { get; set; }
        public Nullable<System.DateTime> FlowLaneEnterDt { get; set; }
        public int FlowLaneId { get; set; }
        public int FLTypeId { get; set; }
        public int OrdSectsId { get; set; }
    }
}
