/*
 * Describes an employee record with badge, contact, organization, manager, shift, status and
 * service fields, effective start and end dates, and audit fields. It holds RoleAppAssign objects
 * in a set that starts empty.
 */
namespace T2DS_FIT
{
    using System;
    using System.Collections.Generic;
    
    public partial class SEEmployee
    {
        public SEEmployee()
        {
            this.RoleAppAssigns = new HashSet<RoleAppAssign>();
        }
    
        public virtual ICollection<RoleAppAssign> RoleAppAssigns { get; set; }
    
        public Nullable<System.DateTime> CreateDate { get; set; }
        public string CreatedBy { get; set; }
        /// <summary>
        /// Nullable int, so an employee may have no associate id; this class does not tie it to an
        /// Associate reference.
        /// </summary>
        public Nullable<int> CTAssocId { get; set; }
        /// <summary>
        /// Both effective dates are nullable, so an open end reads as null; nothing here checks
        /// that the start comes before the end.
        /// </summary>
        public Nullable<System.DateTime> EffEndDate { get; set; }
        public Nullable<System.DateTime> EffStartDate { get; set; }
        public string EmployeeBadgeNum { get; set; }
        public string EmployeeBusTitle { get; set; }
        public string EmployeeBusUnit { get; set; }
        public string EmployeeCostCenter { get; set; }
        public string EmployeeEmail { get; set; }
        public string EmployeeExt { get; set; }
        public string EmployeeFirstName { get; set; }
        public Nullable<System.DateTime> EmployeeHireDate { get; set; }
        public int EmployeeId { get; set; }
        public string EmployeeLastName { get; set; }
        public string EmployeeLogin { get; set; }
        public string EmployeeMgrFirstName { get; set; }
        public string EmployeeMgrGUID { get; set; }
        public string EmployeeMgrLastName { get; set; }
        public string EmployeeNickName { get; set; }
        public string EmployeePhone { get; set; }
        public string EmployeeShift { get; set; }
        public string EmployeeStatus { get; set; }
        /// <summary>
        /// Stored as a value, not computed from EmployeeHireDate.
        /// </summary>
        public Nullable<int> EmployeeYearsService { get; set; }
        public string GlobalSEEmployeesID { get; set; }
        public Nullable<System.DateTime> UpdateDate { get; set; }
        public string UpdatedBy { get; set; }
    }
}
