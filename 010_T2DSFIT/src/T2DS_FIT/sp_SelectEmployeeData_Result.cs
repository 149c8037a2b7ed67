/*
 * Holds one row as two strings, Column1 and Column2.
 */
namespace T2DS_FIT
{
    public partial class sp_SelectEmployeeData_Result
    {
        public string Column1 { get; set; }
        public string Column2 { get; set; }
    }
}
