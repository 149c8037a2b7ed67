/*
 * Plain data classes with public get/set properties and no logic, each holding one row of dates
 * with quantities, or of level values with abbreviations.
 */
using System;

namespace T2_FDL
{
    public class sp_FetchHierarchy_Result
    {
        /// <summary>
        /// Only the level 1 value is a non-nullable byte, so it defaults to 0 when unset, while
        /// levels 2 and 3 may be null.
        /// </summary>
        public byte ProgGrpL1Value { get; set; }
        public string ProgGrpL1Abbrv { get; set; }
        public Nullable<byte> ProgGrpL2Value { get; set; }
        public string ProgGrpL2Abbrv { get; set; }
        public Nullable<byte> ProgGrpL3Value { get; set; }
        public string ProgGrpL3Abbrv { get; set; }
    }

    public class sp_QtyCompletedByWorkCenter_Result
    {
        public System.DateTime CompDate { get; set; }
        public Nullable<int> Column1 { get; set; }
    }

    public class sp_QtyCompletedByWorkCenter_Result1
    {
        public System.DateTime CompDate { get; set; }
        public Nullable<int> CompQty { get; set; }
    }

    public class sp_QtyCompletedByWorkCenter_Result2
    {
        public System.DateTime CompDate { get; set; }
        public Nullable<int> CompQty { get; set; }
    }


    public class sp_QtyReleasedByWorkCenter_Result
    {
        /// <summary>
        /// Both the date and the quantity are nullable here, unlike CompDate above.
        /// </summary>
        public Nullable<System.DateTime> kb_fas_due_dt { get; set; }
        public Nullable<int> kb_ord_qty { get; set; }
    }

    public class sp_QtyUnReleasedByWorkCenter_Result
    {
        public Nullable<System.DateTime> report_dt { get; set; }
        /// <summary>
        /// The quantity is a decimal rather than the int used in the other result classes.
        /// </summary>
        public Nullable<decimal> UnRelLoadQty { get; set; }
    }	   
}
