/*
 * Holds one fourth-level department row, linked upward to DepartmentLevel3 through DeptL3Id and
 * downward to its DepartmentLevel5 rows in the department chain.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class DepartmentLevel4
    {
        public DepartmentLevel4()
        {
            // An empty set rather than null lets a new row take children before it is saved.
            this.DepartmentLevel5 = new HashSet<DepartmentLevel5>();
        }
    
        public virtual DepartmentLevel3 DepartmentLevel3 { get; set; }
        public virtual ICollection<DepartmentLevel5> DepartmentLevel5 { get; set; }
        public int DeptL3Id { get; set; }
        public string DeptL4Abbrv { get; set; }
        /// <summary>
        /// Three-valued: a test such as DeptL4Active == true treats null the same as false, while
        /// != false treats it as true.
        /// </summary>
        public Nullable<bool> DeptL4Active { get; set; }
        public int DeptL4Id { get; set; }
        public string DeptL4Name { get; set; }
        public byte DeptL4Value { get; set; }
    }
}
