/*
 * Holds a result code, a row count and an EmployeeId stored as a nullable decimal.
 */
namespace T2DS_FIT
{
    using System;
    
    public partial class sp_InsertUpdateSEEmployee_Result
    {
        public Nullable<decimal> EmployeeId { get; set; }
        public string ResultCode { get; set; }
        public int ROW_COUNT { get; set; }
    }
}
