/*
 * Holds one third-level department row, linked upward to DepartmentLevel2 through DeptL2Id and
 * downward to its DepartmentLevel4 rows in the department chain.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class DepartmentLevel3
    {
        public DepartmentLevel3()
        {
            // An empty set rather than null lets a new row take children before it is saved.
            this.DepartmentLevel4 = new HashSet<DepartmentLevel4>();
        }
    
        public virtual DepartmentLevel2 DepartmentLevel2 { get; set; }
        public virtual ICollection<DepartmentLevel4> DepartmentLevel4 { get; set; }
        public int DeptL2Id { get; set; }
        public string DeptL3Abbrv { get; set; }
        /// <summary>
        /// Three-valued: a test such as DeptL3Active == true treats null the same as false, while
        /// != false treats it as true.
        /// </summary>
        public Nullable<bool> DeptL3Active { get; set; }
        public int DeptL3Id { get; set; }
        public string DeptL3Name { get; set; }
        public byte DeptL3Value { get; set; }
    }
}
