/*
 * Describes an application entry: its names, location strings, value and audit fields, and
 * collections of the RoleAppAssign and Screen objects tied to it.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public partial class AppList
    {
        /// <summary>
        /// Seeds both collections with empty HashSets, so a new instance can take children at once
        /// without a null check.
        /// </summary>
        public AppList()
        {
            this.RoleAppAssigns = new HashSet<RoleAppAssign>();
            this.Screens = new HashSet<Screen>();
        }
    
        public virtual ICollection<RoleAppAssign> RoleAppAssigns { get; set; }
        public virtual ICollection<Screen> Screens { get; set; }
    
        public string AppAbbrv { get; set; }
        public Nullable<bool> AppActive { get; set; }
        public int AppId { get; set; }
        public Nullable<long> AppMask01 { get; set; }
        public Nullable<long> AppMask02 { get; set; }
        public Nullable<long> AppMask03 { get; set; }
        public string AppName { get; set; }
        public string AppStartLoc { get; set; }
        public string AppURL { get; set; }
        public int AppValue { get; set; }
        public Nullable<System.DateTime> CreateDate { get; set; }
        public string CreatedBy { get; set; }
        public Nullable<System.DateTime> UpdateDate { get; set; }
        public string UpdatedBy { get; set; }
    }
}
