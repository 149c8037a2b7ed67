/*
 * Opens the database through Entity Framework using a model described by a named connection
 * string, exposes six tables as DbSet collections and wraps three stored procedures as methods.
 * Each wrapper turns its arguments into ObjectParameter objects, using a typed empty parameter for
 * any null argument. It then runs the procedure through the underlying ObjectContext and returns
 * its typed rows. Queries on the DbSets and the procedure calls all go through the same context
 * instance and its connection.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.Data.Entity.Infrastructure;
    using System.Data.Entity.Core.Objects;

    public class SE0085ODEntities : DbContext
    {
        /// <summary>
        /// The name= form makes Entity Framework read the SE0085ODEntities connection string from
        /// the application configuration file, rather than treating the text as a database name,
        /// and it throws if that entry is absent.
        /// </summary>
        public SE0085ODEntities()
            : base("name=SE0085ODEntities")
        {
        }

        /// <summary>
        /// Throwing here stops Code First from building a model from the classes, so the model must
        /// come from the metadata named in the connection string. A plain connection string without
        /// that metadata makes the context fail on first use.
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            throw new UnintentionalCodeFirstException();
        }

        /// <summary>
        /// Each DbSet builds LINQ queries against its mapped table and tracks returned entities for
        /// SaveChanges; they are virtual so a derived class can override them.
        /// </summary>
        public virtual DbSet<AppList> AppLists { get; set; }
        public virtual DbSet<RoleAppAssign> RoleAppAssigns { get; set; }
        public virtual DbSet<RolePermission> RolePermissions { get; set; }
        public virtual DbSet<Role> Roles { get; set; }
        public virtual DbSet<Screen> Screens { get; set; }
        public virtual DbSet<SEEmployee> SEEmployees { get; set; }
    
        /// <summary>
        /// Calls the sp_InsertUpdateSEEmployee procedure with all 23 arguments and returns its rows
        /// as sp_InsertUpdateSEEmployee_Result objects. The ObjectResult can be enumerated only
        /// once, so a caller that needs the rows again should copy them, for example with ToList.
        /// </summary>
        public virtual ObjectResult<sp_InsertUpdateSEEmployee_Result> sp_InsertUpdateSEEmployee(Nullable<int> pCTAssocId, string pGlobalSEEmployeesID, string pEmployeeBadgeNum, string pEmployeeFirstName, string pEmployeeLastName, string pEmployeeNickName, string pEmployeeLogin, string pEmployeeEmail, string pEmployeeStatus, string pEmployeeShift, string pEmployeeCostCenter, string pEmployeePhone, string pEmployeeExt, string pEmployeeMgrGUID, string pEmployeeMgrFirstName, string pEmployeeMgrLastName, Nullable<System.DateTime> pEmployeeHireDate, string pEmployeeBusTitle, string pEmployeeBusUnit, Nullable<int> pEmployeeYearsService, Nullable<System.DateTime> pEffStartDate, Nullable<System.DateTime> pEffEndDate, string pUserLogin)
        {
            // For value types, HasValue picks the branch. pCTAssocId = 42 gives a parameter
            // holding 42, while null gives a parameter typed as int with no value, which is sent
            // as a database null of the right type.
            var pCTAssocIdParameter = pCTAssocId.HasValue ?
                new ObjectParameter("pCTAssocId", pCTAssocId) :
                new ObjectParameter("pCTAssocId", typeof(int));
    
            // Strings are tested against null only, so an empty string is passed through as a real
            // value and only a null argument becomes a typed null parameter.
            var pGlobalSEEmployeesIDParameter = pGlobalSEEmployeesID != null ?
                new ObjectParameter("pGlobalSEEmployeesID", pGlobalSEEmployeesID) :
                new ObjectParameter("pGlobalSEEmployeesID", typeof(string));
    
            var pEmployeeBadgeNumParameter = pEmployeeBadgeNum != null ?
                new ObjectParameter("pEmployeeBadgeNum", pEmployeeBadgeNum) :
                new ObjectParameter("pEmployeeBadgeNum", typeof(string));
    
            var pEmployeeFirstNameParameter = pEmployeeFirstName != null ?
                new ObjectParameter("pEmployeeFirstName", pEmployeeFirstName) :
                new ObjectParameter("pEmployeeFirstName", typeof(string));
    
            var pEmployeeLastNameParameter = pEmployeeLastName != null ?
                new ObjectParameter("pEmployeeLastName", pEmployeeLastName) :
                new ObjectParameter("pEmployeeLastName", typeof(string));
    
            var pEmployeeNickNameParameter = pEmployeeNickName != null ?
                new ObjectParameter("pEmployeeNickName", pEmployeeNickName) :
                new ObjectParameter("pEmployeeNickName", typeof(string));
    
            var pEmployeeLoginParameter = pEmployeeLogin != null ?
                new ObjectParameter("pEmployeeLogin", pEmployeeLogin) :
                new ObjectParameter("pEmployeeLogin", typeof(string));
    
            var pEmployeeEmailParameter = pEmployeeEmail != null ?
                new ObjectParameter("pEmployeeEmail", pEmployeeEmail) :
                new ObjectParameter("pEmployeeEmail", typeof(string));
    
            var pEmployeeStatusParameter = pEmployeeStatus != null ?
                new ObjectParameter("pEmployeeStatus", pEmployeeStatus) :
                new ObjectParameter("pEmployeeStatus", typeof(string));
    
            var pEmployeeShiftParameter = pEmployeeShift != null ?
                new ObjectParameter("pEmployeeShift", pEmployeeShift) :
                new ObjectParameter("pEmployeeShift", typeof(string));
    
            var pEmployeeCostCenterParameter = pEmployeeCostCenter != null ?
                new ObjectParameter("pEmployeeCostCenter", pEmployeeCostCenter) :
                new ObjectParameter("pEmployeeCostCenter", typeof(string));
    
            var pEmployeePhoneParameter = pEmployeePhone != null ?
                new ObjectParameter("pEmployeePhone", pEmployeePhone) :
                new ObjectParameter("pEmployeePhone", typeof(string));
    
            var pEmployeeExtParameter = pEmployeeExt != null ?
                new ObjectParameter("pEmployeeExt", pEmployeeExt) :
                new ObjectParameter("pEmployeeExt", typeof(string));
    
            var pEmployeeMgrGUIDParameter = pEmployeeMgrGUID != null ?
                new ObjectParameter("pEmployeeMgrGUID", pEmployeeMgrGUID) :
                new ObjectParameter("pEmployeeMgrGUID", typeof(string));
    
            var pEmployeeMgrFirstNameParameter = pEmployeeMgrFirstName != null ?
                new ObjectParameter("pEmployeeMgrFirstName", pEmployeeMgrFirstName) :
                new ObjectParameter("pEmployeeMgrFirstName", typeof(string));
    
            var pEmployeeMgrLastNameParameter = pEmployeeMgrLastName != null ?
                new ObjectParameter("pEmployeeMgrLastName", pEmployeeMgrLastName) :
                new ObjectParameter("pEmployeeMgrLastName", typeof(string));
    
            // Date arguments follow the same rule, with the null branch typed as DateTime so the
            // provider still knows the parameter type.
            var pEmployeeHireDateParameter = pEmployeeHireDate.HasValue ?
                new ObjectParameter("pEmployeeHireDate", pEmployeeHireDate) :
                new ObjectParameter("pEmployeeHireDate", typeof(System.DateTime));
    
            var pEmployeeBusTitleParameter = pEmployeeBusTitle != null ?
                new ObjectParameter("pEmployeeBusTitle", pEmployeeBusTitle) :
                new ObjectParameter("pEmployeeBusTitle", typeof(string));
    
            var pEmployeeBusUnitParameter = pEmployeeBusUnit != null ?
                new ObjectParameter("pEmployeeBusUnit", pEmployeeBusUnit) :
                new ObjectParameter("pEmployeeBusUnit", typeof(string));
    
            var pEmployeeYearsServiceParameter = pEmployeeYearsService.HasValue ?
                new ObjectParameter("pEmployeeYearsService", pEmployeeYearsService) :
                new ObjectParameter("pEmployeeYearsService", typeof(int));
    
            var pEffStartDateParameter = pEffStartDate.HasValue ?
                new ObjectParameter("pEffStartDate", pEffStartDate) :
                new ObjectParameter("pEffStartDate", typeof(System.DateTime));
    
            var pEffEndDateParameter = pEffEndDate.HasValue ?
                new ObjectParameter("pEffEndDate", pEffEndDate) :
                new ObjectParameter("pEffEndDate", typeof(System.DateTime));
    
            var pUserLoginParameter = pUserLogin != null ?
                new ObjectParameter("pUserLogin", pUserLogin) :
                new ObjectParameter("pUserLogin", typeof(string));
    
            // DbContext exposes its ObjectContext only through the IObjectContextAdapter
            // interface, hence the cast. The procedure name and each parameter name must match the
            // function import in the model, or ExecuteFunction throws.
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction<sp_InsertUpdateSEEmployee_Result>("sp_InsertUpdateSEEmployee", pCTAssocIdParameter, pGlobalSEEmployeesIDParameter, pEmployeeBadgeNumParameter, pEmployeeFirstNameParameter, pEmployeeLastNameParameter, pEmployeeNickNameParameter, pEmployeeLoginParameter, pEmployeeEmailParameter, pEmployeeStatusParameter, pEmployeeShiftParameter, pEmployeeCostCenterParameter, pEmployeePhoneParameter, pEmployeeExtParameter, pEmployeeMgrGUIDParameter, pEmployeeMgrFirstNameParameter, pEmployeeMgrLastNameParameter, pEmployeeHireDateParameter, pEmployeeBusTitleParameter, pEmployeeBusUnitParameter, pEmployeeYearsServiceParameter, pEffStartDateParameter, pEffEndDateParameter, pUserLoginParameter);
        }
    
        /// <summary>
        /// Runs sp_SelectEmployeeData with pFirstName, pLastName and pSESA. Any of them may be
        /// null, and in that case a typed null is sent in its place.
        /// </summary>
        public virtual ObjectResult<sp_SelectEmployeeData_Result> sp_SelectEmployeeData(string pFirstName, string pLastName, string pSESA)
        {
            var pFirstNameParameter = pFirstName != null ?
                new ObjectParameter("pFirstName", pFirstName) :
                new ObjectParameter("pFirstName", typeof(string));
    
            var pLastNameParameter = pLastName != null ?
                new ObjectParameter("pLastName", pLastName) :
                new ObjectParameter("pLastName", typeof(string));
    
            var pSESAParameter = pSESA != null ?
                new ObjectParameter("pSESA", pSESA) :
                new ObjectParameter("pSESA", typeof(string));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction<sp_SelectEmployeeData_Result>("sp_SelectEmployeeData", pFirstNameParameter, pLastNameParameter, pSESAParameter);
        }
    
        /// <summary>
        /// Follows the same pattern as sp_SelectEmployeeData, adding two more string filters,
        /// pWindowsLogin and pAppAbbrv, and returns sp_SelectEmployeeRole_Result rows. For example,
        /// calling it with only pWindowsLogin set sends the other four as typed nulls.
        /// </summary>
        public virtual ObjectResult<sp_SelectEmployeeRole_Result> sp_SelectEmployeeRole(string pFirstName, string pLastName, string pSESA, string pWindowsLogin, string pAppAbbrv)
        {
            var pFirstNameParameter = pFirstName != null ?
                new ObjectParameter("pFirstName", pFirstName) :
                new ObjectParameter("pFirstName", typeof(string));
    
            var pLastNameParameter = pLastName != null ?
                new ObjectParameter("pLastName", pLastName) :
                new ObjectParameter("pLastName", typeof(string));
    
            var pSESAParameter = pSESA != null ?
                new ObjectParameter("pSESA", pSESA) :
                new ObjectParameter("pSESA", typeof(string));
    
            var pWindowsLoginParameter = pWindowsLogin != null ?
                new ObjectParameter("pWindowsLogin", pWindowsLogin) :
                new ObjectParameter("pWindowsLogin", typeof(string));
    
            var pAppAbbrvParameter = pAppAbbrv != null ?
                new ObjectParameter("pAppAbbrv", pAppAbbrv) :
                new ObjectParameter("pAppAbbrv", typeof(string));
    
            // As with the other wrappers, rows are read from the database as the result is
            // enumerated. The result must be disposed or fully read to release the underlying
            // reader.
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction<sp_SelectEmployeeRole_Result>("sp_SelectEmployeeRole", pFirstNameParameter, pLastNameParameter, pSESAParameter, pWindowsLoginParameter, pAppAbbrvParameter);
        }
    }
}
