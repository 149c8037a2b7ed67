/*
 * Holds one second-level department row, linked upward to DepartmentLevel1 through DeptL1Id and
 * downward to its DepartmentLevel3 rows, forming one link in the seven-level department chain.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class DepartmentLevel2
    {
        public DepartmentLevel2()
        {
            // An empty set rather than null lets a new row take children before it is saved.
            this.DepartmentLevel3 = new HashSet<DepartmentLevel3>();
        }
    
        public virtual DepartmentLevel1 DepartmentLevel1 { get; set; }
        public virtual ICollection<DepartmentLevel3> DepartmentLevel3 { get; set; }
        public int DeptL1Id { get; set; }
        public string DeptL2Abbrv { get; set; }
        /// <summary>
        /// Three-valued: a test such as DeptL2Active == true treats null the same as false.
        /// </summary>
        public Nullable<bool> DeptL2Active { get; set; }
        public int DeptL2Id { get; set; }
        public string DeptL2Name { get; set; }
        public byte DeptL2Value { get; set; }
    }
}
