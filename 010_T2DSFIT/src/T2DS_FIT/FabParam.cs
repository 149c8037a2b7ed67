namespace T2DS_FIT
{
    public partial class FabParam
    {
        /// <summary>
        /// Decimal bounds are stored but nothing here keeps the data value between them.
        /// </summary>
        public decimal FabParamData { get; set; }
        public decimal FabParamMAX { get; set; }
        public decimal FabParamMIN { get; set; }
        public string FabParamName { get; set; }
        public int FabParamsId { get; set; }
        public string FabParamUOM { get; set; }
        public int FabParamValue { get; set; }
    }
}
