/*
 * Grants one Role create, read, update and delete permission values on one Screen, optionally for
 * a single FieldName, with audit fields and an end date.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class RolePermission
    {
        public Nullable<System.DateTime> CreateDate { get; set; }
        public string CreatedBy { get; set; }
        /// <summary>
        /// The four permission fields are nullable ints, not bools, so a test like CreatePermission
        /// &gt; 0 is false for null and true for 1 or any higher number.
        /// </summary>
        public Nullable<int> CreatePermission { get; set; }
        public Nullable<int> DeletePermission { get; set; }
        public Nullable<System.DateTime> EffEndDate { get; set; }
        /// <summary>
        /// A string with no key of its own, so more than one row may share a role and screen with
        /// different field names.
        /// </summary>
        public string FieldName { get; set; }
        public Nullable<int> ReadPermission { get; set; }
        public virtual Role Role { get; set; }
        public int RoleId { get; set; }
        public int RolePermissionsId { get; set; }
        public virtual Screen Screen { get; set; }
        public int ScreenId { get; set; }
        public Nullable<System.DateTime> UpdateDate { get; set; }
        public string UpdatedBy { get; set; }
        public Nullable<int> UpdatePermission { get; set; }
    }
}
