/*
 * Holds one fifth-level department row, linked upward to DepartmentLevel4 through DeptL4Id and
 * downward to its DepartmentLevel6 rows in the department chain.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class DepartmentLevel5
    {
        public DepartmentLevel5()
        {
            // An empty set rather than null lets a new row take children before it is saved.
            this.DepartmentLevel6 = new HashSet<DepartmentLevel6>();
        }
    
        public virtual DepartmentLevel4 DepartmentLevel4 { get; set; }
        public virtual ICollection<DepartmentLevel6> DepartmentLevel6 { get; set; }
        public int DeptL4Id { get; set; }
        public string DeptL5Abbrv { get; set; }
        /// <summary>
        /// Three-valued: a test such as DeptL5Active == true treats null the same as false, while
        /// != false treats it as true.
        /// </summary>
        public Nullable<bool> DeptL5Active { get; set; }
        public int DeptL5Id { get; set; }
        public string DeptL5Name { get; set; }
        public byte DeptL5Value { get; set; }
    }
}
