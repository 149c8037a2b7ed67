/*
 * Holds one sixth-level department row, linked upward to DepartmentLevel5 through DeptL5Id and
 * downward to its DepartmentLevel7 rows in the department chain.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class DepartmentLevel6
    {
        public DepartmentLevel6()
        {
            // An empty set rather than null lets a new row take children before it is saved.
            this.DepartmentLevel7 = new HashSet<DepartmentLevel7>();
        }
    
        public virtual DepartmentLevel5 DepartmentLevel5 { get; set; }
        public virtual ICollection<DepartmentLevel7> DepartmentLevel7 { get; set; }
        public int DeptL5Id { get; set; }
        public string DeptL6Abbrv { get; set; }
        /// <summary>
        /// Three-valued: a test such as DeptL6Active == true treats null the same as false, while
        /// != false treats it as true.
        /// </summary>
        public Nullable<bool> DeptL6Active { get; set; }
        public int DeptL6Id { get; set; }
        public string DeptL6Name { get; set; }
        public byte DeptL6Value { get; set; }
    }
}
