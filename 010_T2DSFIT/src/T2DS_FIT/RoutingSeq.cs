namespace T2DS_FIT
{
    using System;
    
    /// <summary>
    /// One work centre of an assembly line's routing sequence: the next centre, the series it
    /// belongs to and the queue, lead, base and feature times the backward scheduler uses.
    /// </summary>
    public partial class RoutingSeq
    {
        public int RtSeqId { get; set; }
        public int AssemLineId { get; set; }
        public string RtSeqWorkCenter { get; set; }
        public string RtSeqNextWorkCtr { get; set; }
        public string RtSeqSeries { get; set; }
        public int RtSeqQueueTm { get; set; }
        public int RtSeqLeadTm { get; set; }
        public int RtSeqBaseTm { get; set; }
        public int RtSeqFeatureTm1 { get; set; }
        public int RtSeqFeatureTm2 { get; set; }
        public int RtSeqFeatureTm3 { get; set; }
        public int RtSeqFeatureTm4 { get; set; }
        public int RtSeqFeatureTm5 { get; set; }
        public string RtSeqFeatureKey { get; set; }
    
        public virtual AssemblyLine AssemblyLine { get; set; }
    }
}
