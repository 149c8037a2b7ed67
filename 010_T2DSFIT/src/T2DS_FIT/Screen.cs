/*
 * Holds one screen row that belongs to an AppList application through AppId, with name, effective
 * dates and audit fields, and collects the RolePermission rows granted on it.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class Screen
    {
        public Screen()
        {
            // An empty set rather than null lets a new screen take permission rows before it is
            // saved.
            this.RolePermissions = new HashSet<RolePermission>();
        }
    
        /// <summary>
        /// Required, unlike RoleAppAssign.AppId, so every screen has an application.
        /// </summary>
        public int AppId { get; set; }
        public virtual AppList AppList { get; set; }
        public Nullable<System.DateTime> CreateDate { get; set; }
        public string CreatedBy { get; set; }
        /// <summary>
        /// Nullable end date: a test such as EffEndDate &gt; DateTime.Now is false for null.
        /// </summary>
        public Nullable<System.DateTime> EffEndDate { get; set; }
        public Nullable<System.DateTime> EffStartDate { get; set; }
        public virtual ICollection<RolePermission> RolePermissions { get; set; }
        public int ScreenId { get; set; }
        public string ScreenName { get; set; }
        public Nullable<System.DateTime> UpdateDate { get; set; }
        public string UpdatedBy { get; set; }
    }
}
