/*
 * Holds one role row with name, numeric value, effective start and end dates and audit fields, and
 * owns the role's app assignments and per-screen permissions.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class Role
    {
        public Role()
        {
            // Both collections start empty, so a new role can take assignments and permissions
            // before it is saved.
            this.RoleAppAssigns = new HashSet<RoleAppAssign>();
            this.RolePermissions = new HashSet<RolePermission>();
        }
    
        public Nullable<System.DateTime> CreateDate { get; set; }
        public string CreatedBy { get; set; }
        /// <summary>
        /// Nullable: in a test such as EffEndDate &gt; DateTime.Now a null value yields false, so
        /// open-ended rows drop out unless null is tested separately.
        /// </summary>
        public Nullable<System.DateTime> EffEndDate { get; set; }
        public Nullable<System.DateTime> EffStartDate { get; set; }
        public virtual ICollection<RoleAppAssign> RoleAppAssigns { get; set; }
        public int RoleId { get; set; }
        public string RoleName { get; set; }
        public virtual ICollection<RolePermission> RolePermissions { get; set; }
        /// <summary>
        /// A plain int, separate from the RoleId key.
        /// </summary>
        public int RoleValue { get; set; }
        public Nullable<System.DateTime> UpdateDate { get; set; }
        public string UpdatedBy { get; set; }
    }
}
