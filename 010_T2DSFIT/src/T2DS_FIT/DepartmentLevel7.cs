/*
 * Holds one seventh-level department row, the leaf of the department chain: it links up to
 * DepartmentLevel6 through DeptL6Id and, unlike the other levels, has no child collection.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class DepartmentLevel7
    {
        public virtual DepartmentLevel6 DepartmentLevel6 { get; set; }
        public int DeptL6Id { get; set; }
        public string DeptL7Abbrv { get; set; }
        public Nullable<bool> DeptL7Active { get; set; }
        public int DeptL7Id { get; set; }
        public string DeptL7Name { get; set; }
        public byte DeptL7Value { get; set; }
    }
}
