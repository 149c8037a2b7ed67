/*
 * Links one SEEmployee to one Role, optionally for one AppList entry through AppId, with effective
 * dates and audit fields.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class RoleAppAssign
    {
        /// <summary>
        /// AppId is nullable while EmployeeId and RoleId are required, so an assignment can exist
        /// with no app, and its AppList navigation is then null.
        /// </summary>
        public Nullable<int> AppId { get; set; }
        public virtual AppList AppList { get; set; }
        public Nullable<System.DateTime> CreateDate { get; set; }
        public string CreatedBy { get; set; }
        public Nullable<System.DateTime> EffEndDate { get; set; }
        /// <summary>
        /// A check such as EffStartDate &lt;= DateTime.Now is false when the start date is null.
        /// </summary>
        public Nullable<System.DateTime> EffStartDate { get; set; }
        public int EmployeeId { get; set; }
        public virtual Role Role { get; set; }
        public int RoleAppAssignId { get; set; }
        public int RoleId { get; set; }
        public virtual SEEmployee SEEmployee { get; set; }
        public Nullable<System.DateTime> UpdateDate { get; set; }
        public string UpdatedBy { get; set; }
    }
}
