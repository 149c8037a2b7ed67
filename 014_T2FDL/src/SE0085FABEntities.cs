/*
 * Exposes an Entity Framework 6 context over the connection string named SE0085FABEntities, with
 * seven entity sets for querying tables and views, plus wrappers that call stored procedures
 * through the underlying ObjectContext. Every wrapper follows one pattern: each nullable argument
 * becomes a named ObjectParameter, and ExecuteFunction runs under the procedure's name. A null
 * argument becomes a typed parameter with no value, so the procedure receives NULL. Wrappers
 * without a row type return an int count, and the load wrappers also return values through
 * ObjectParameters the caller supplies. Query wrappers return an ObjectResult of a row type that
 * can be read once.
 */
namespace T2_FDL
{
    using System;
    using System.Data.Entity;
    using System.Data.Entity.Infrastructure;
    using System.Data.Entity.Core.Objects;
    
    /// <summary>
    /// One instance holds one connection and change tracker, so dispose it when done; the virtual
    /// members can be overridden by tests or proxies.
    /// </summary>
    public class SE0085FABEntities : DbContext
    {
        /// <summary>
        /// The "name=" form makes EF look up SE0085FABEntities in the application's configuration
        /// file; if that entry is missing, using the context fails rather than falling back to a
        /// database named by convention.
        /// </summary>
        public SE0085FABEntities()
            : base("name=SE0085FABEntities")
        {
        }
    
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            // EF calls this only when it would build the model from these classes; throwing here
            // forces the model to come from the mapping metadata referenced by the connection
            // string, so a plain connection string without that metadata fails on first use.
            throw new UnintentionalCodeFirstException();
        }
    
        /// <summary>
        /// A LINQ query against a set runs only when enumerated, and the entities it returns are
        /// tracked by this context unless AsNoTracking is used.
        /// </summary>
        public virtual DbSet<FabOpenOrder> FabOpenOrders { get; set; }
        public virtual DbSet<FabOpenVw> FabOpenVws { get; set; }
        /// <summary>
        /// As with the ProgGrpLevel sets, the property name equals the type name, so callers write
        /// context.Q2CFabOrdersVw.
        /// </summary>
        public virtual DbSet<Q2CFabOrdersVw> Q2CFabOrdersVw { get; set; }
        public virtual DbSet<ProgGrpLevel1> ProgGrpLevel1 { get; set; }
        public virtual DbSet<ProgGrpLevel2> ProgGrpLevel2 { get; set; }
        public virtual DbSet<ProgGrpLevel3> ProgGrpLevel3 { get; set; }
        public virtual DbSet<FabCompWorkCtr> FabCompWorkCtrs { get; set; }
    
        /// <summary>
        /// Runs sp_UnReleasedLoad and returns the rows-affected count that ExecuteFunction reports,
        /// not a load figure. The caller must create pBUSLoad and pSMLoad, named and typed as the
        /// function import declares, and read their Value after this call returns.
        /// </summary>
        public virtual int sp_UnReleasedLoad(Nullable<System.DateTime> pReleaseDt, Nullable<double> pSWBDBUSPerSect, Nullable<double> pSWBDSMPerSect, Nullable<double> pLVDOBUSPerSect, Nullable<double> pLVDOSMPerSect, ObjectParameter pBUSLoad, ObjectParameter pSMLoad)
        {
            // Worked case: pReleaseDt = null gives ObjectParameter("pReleaseDt", typeof(DateTime))
            // with a null Value, so the procedure receives NULL; a supplied date is passed as is.
            // The same choice is made for each nullable argument in every wrapper below.
            var pReleaseDtParameter = pReleaseDt.HasValue ?
                new ObjectParameter("pReleaseDt", pReleaseDt) :
                new ObjectParameter("pReleaseDt", typeof(System.DateTime));
    
            var pSWBDBUSPerSectParameter = pSWBDBUSPerSect.HasValue ?
                new ObjectParameter("pSWBDBUSPerSect", pSWBDBUSPerSect) :
                new ObjectParameter("pSWBDBUSPerSect", typeof(double));
    
            var pSWBDSMPerSectParameter = pSWBDSMPerSect.HasValue ?
                new ObjectParameter("pSWBDSMPerSect", pSWBDSMPerSect) :
                new ObjectParameter("pSWBDSMPerSect", typeof(double));
    
            var pLVDOBUSPerSectParameter = pLVDOBUSPerSect.HasValue ?
                new ObjectParameter("pLVDOBUSPerSect", pLVDOBUSPerSect) :
                new ObjectParameter("pLVDOBUSPerSect", typeof(double));
    
            var pLVDOSMPerSectParameter = pLVDOSMPerSect.HasValue ?
                new ObjectParameter("pLVDOSMPerSect", pLVDOSMPerSect) :
                new ObjectParameter("pLVDOSMPerSect", typeof(double));
    
            // The strings given to each ObjectParameter must match the parameter names of the
            // function import, so renaming one here without changing the model breaks the call.
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_UnReleasedLoad", pReleaseDtParameter, pSWBDBUSPerSectParameter, pSWBDSMPerSectParameter, pLVDOBUSPerSectParameter, pLVDOSMPerSectParameter, pBUSLoad, pSMLoad);
        }
    
        /// <summary>
        /// Same input pattern with three inputs; the two results come back through the
        /// caller-supplied pSWBDLoad and pLVDOLoad, whose Values are set once the call returns.
        /// </summary>
        public virtual int sp_UnReleasedIBLoad(Nullable<System.DateTime> pReleaseDt, Nullable<double> pSWBDBUSPerSect, Nullable<double> pLVDOBUSPerSect, ObjectParameter pSWBDLoad, ObjectParameter pLVDOLoad)
        {
            var pReleaseDtParameter = pReleaseDt.HasValue ?
                new ObjectParameter("pReleaseDt", pReleaseDt) :
                new ObjectParameter("pReleaseDt", typeof(System.DateTime));
    
            var pSWBDBUSPerSectParameter = pSWBDBUSPerSect.HasValue ?
                new ObjectParameter("pSWBDBUSPerSect", pSWBDBUSPerSect) :
                new ObjectParameter("pSWBDBUSPerSect", typeof(double));
    
            var pLVDOBUSPerSectParameter = pLVDOBUSPerSect.HasValue ?
                new ObjectParameter("pLVDOBUSPerSect", pLVDOBUSPerSect) :
                new ObjectParameter("pLVDOBUSPerSect", typeof(double));
    
            // The int returned is the rows-affected count, not either load; read the loads from
            // the output parameters.
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_UnReleasedIBLoad", pReleaseDtParameter, pSWBDBUSPerSectParameter, pLVDOBUSPerSectParameter, pSWBDLoad, pLVDOLoad);
        }
    
        /// <summary>
        /// Identical signature and parameter handling to sp_UnReleasedIBLoad; only the procedure
        /// name passed to ExecuteFunction differs, so the caller's choice of method decides which
        /// database procedure runs.
        /// </summary>
        public virtual int sp_UnReleasedIBLoad1(Nullable<System.DateTime> pReleaseDt, Nullable<double> pSWBDBUSPerSect, Nullable<double> pLVDOBUSPerSect, ObjectParameter pSWBDLoad, ObjectParameter pLVDOLoad)
        {
            var pReleaseDtParameter = pReleaseDt.HasValue ?
                new ObjectParameter("pReleaseDt", pReleaseDt) :
                new ObjectParameter("pReleaseDt", typeof(System.DateTime));
    
            var pSWBDBUSPerSectParameter = pSWBDBUSPerSect.HasValue ?
                new ObjectParameter("pSWBDBUSPerSect", pSWBDBUSPerSect) :
                new ObjectParameter("pSWBDBUSPerSect", typeof(double));
    
            var pLVDOBUSPerSectParameter = pLVDOBUSPerSect.HasValue ?
                new ObjectParameter("pLVDOBUSPerSect", pLVDOBUSPerSect) :
                new ObjectParameter("pLVDOBUSPerSect", typeof(double));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_UnReleasedIBLoad1", pReleaseDtParameter, pSWBDBUSPerSectParameter, pLVDOBUSPerSectParameter, pSWBDLoad, pLVDOLoad);
        }
    
        /// <summary>
        /// Same shape as sp_UnReleasedLoad but calls the procedure named sp_UnReleasedLoad1; the
        /// outputs land in pBUSLoad and pSMLoad.
        /// </summary>
        public virtual int sp_UnReleasedLoad1(Nullable<System.DateTime> pReleaseDt, Nullable<double> pSWBDBUSPerSect, Nullable<double> pSWBDSMPerSect, Nullable<double> pLVDOBUSPerSect, Nullable<double> pLVDOSMPerSect, ObjectParameter pBUSLoad, ObjectParameter pSMLoad)
        {
            var pReleaseDtParameter = pReleaseDt.HasValue ?
                new ObjectParameter("pReleaseDt", pReleaseDt) :
                new ObjectParameter("pReleaseDt", typeof(System.DateTime));
    
            var pSWBDBUSPerSectParameter = pSWBDBUSPerSect.HasValue ?
                new ObjectParameter("pSWBDBUSPerSect", pSWBDBUSPerSect) :
                new ObjectParameter("pSWBDBUSPerSect", typeof(double));
    
            var pSWBDSMPerSectParameter = pSWBDSMPerSect.HasValue ?
                new ObjectParameter("pSWBDSMPerSect", pSWBDSMPerSect) :
                new ObjectParameter("pSWBDSMPerSect", typeof(double));
    
            var pLVDOBUSPerSectParameter = pLVDOBUSPerSect.HasValue ?
                new ObjectParameter("pLVDOBUSPerSect", pLVDOBUSPerSect) :
                new ObjectParameter("pLVDOBUSPerSect", typeof(double));
    
            var pLVDOSMPerSectParameter = pLVDOSMPerSect.HasValue ?
                new ObjectParameter("pLVDOSMPerSect", pLVDOSMPerSect) :
                new ObjectParameter("pLVDOSMPerSect", typeof(double));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_UnReleasedLoad1", pReleaseDtParameter, pSWBDBUSPerSectParameter, pSWBDSMPerSectParameter, pLVDOBUSPerSectParameter, pLVDOSMPerSectParameter, pBUSLoad, pSMLoad);
        }
    
        /// <summary>
        /// Takes no parameters and returns only the rows-affected count; the procedure's effect
        /// stays on the database side and nothing is read back.
        /// </summary>
        public virtual int spDropCreateFabOR()
        {
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("spDropCreateFabOR");
        }
    
        /// <summary>
        /// Third member of the same three-input family, bound to sp_UnReleasedIBLoad2.
        /// </summary>
        public virtual int sp_UnReleasedIBLoad2(Nullable<System.DateTime> pReleaseDt, Nullable<double> pSWBDBUSPerSect, Nullable<double> pLVDOBUSPerSect, ObjectParameter pSWBDLoad, ObjectParameter pLVDOLoad)
        {
            var pReleaseDtParameter = pReleaseDt.HasValue ?
                new ObjectParameter("pReleaseDt", pReleaseDt) :
                new ObjectParameter("pReleaseDt", typeof(System.DateTime));
    
            var pSWBDBUSPerSectParameter = pSWBDBUSPerSect.HasValue ?
                new ObjectParameter("pSWBDBUSPerSect", pSWBDBUSPerSect) :
                new ObjectParameter("pSWBDBUSPerSect", typeof(double));
    
            var pLVDOBUSPerSectParameter = pLVDOBUSPerSect.HasValue ?
                new ObjectParameter("pLVDOBUSPerSect", pLVDOBUSPerSect) :
                new ObjectParameter("pLVDOBUSPerSect", typeof(double));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_UnReleasedIBLoad2", pReleaseDtParameter, pSWBDBUSPerSectParameter, pLVDOBUSPerSectParameter, pSWBDLoad, pLVDOLoad);
        }
    
        /// <summary>
        /// Five-input variant bound to sp_UnReleasedLoad2; pass null for any rate to send NULL.
        /// </summary>
        public virtual int sp_UnReleasedLoad2(Nullable<System.DateTime> pReleaseDt, Nullable<double> pSWBDBUSPerSect, Nullable<double> pSWBDSMPerSect, Nullable<double> pLVDOBUSPerSect, Nullable<double> pLVDOSMPerSect, ObjectParameter pBUSLoad, ObjectParameter pSMLoad)
        {
            var pReleaseDtParameter = pReleaseDt.HasValue ?
                new ObjectParameter("pReleaseDt", pReleaseDt) :
                new ObjectParameter("pReleaseDt", typeof(System.DateTime));
    
            var pSWBDBUSPerSectParameter = pSWBDBUSPerSect.HasValue ?
                new ObjectParameter("pSWBDBUSPerSect", pSWBDBUSPerSect) :
                new ObjectParameter("pSWBDBUSPerSect", typeof(double));
    
            var pSWBDSMPerSectParameter = pSWBDSMPerSect.HasValue ?
                new ObjectParameter("pSWBDSMPerSect", pSWBDSMPerSect) :
                new ObjectParameter("pSWBDSMPerSect", typeof(double));
    
            var pLVDOBUSPerSectParameter = pLVDOBUSPerSect.HasValue ?
                new ObjectParameter("pLVDOBUSPerSect", pLVDOBUSPerSect) :
                new ObjectParameter("pLVDOBUSPerSect", typeof(double));
    
            var pLVDOSMPerSectParameter = pLVDOSMPerSect.HasValue ?
                new ObjectParameter("pLVDOSMPerSect", pLVDOSMPerSect) :
                new ObjectParameter("pLVDOSMPerSect", typeof(double));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_UnReleasedLoad2", pReleaseDtParameter, pSWBDBUSPerSectParameter, pSWBDSMPerSectParameter, pLVDOBUSPerSectParameter, pLVDOSMPerSectParameter, pBUSLoad, pSMLoad);
        }
    
        /// <summary>
        /// Parameterless like spDropCreateFabOR, but runs spDropCreateFabOR1.
        /// </summary>
        public virtual int spDropCreateFabOR1()
        {
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("spDropCreateFabOR1");
        }
    
        /// <summary>
        /// Runs the procedure when called and returns an ObjectResult that streams rows as
        /// sp_FetchHierarchy_Result objects. It can be enumerated only once and keeps the reader
        /// open until it is fully read or disposed, so call ToList if the rows are needed twice.
        /// </summary>
        public virtual ObjectResult<sp_FetchHierarchy_Result> sp_FetchHierarchy()
        {
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction<sp_FetchHierarchy_Result>("sp_FetchHierarchy");
        }
    
        /// <summary>
        /// Maps startDt, endDt and the three program-group ids to the procedure parameters StartDt,
        /// EndDt and ProgGrpL1 to ProgGrpL3, and a null group id is sent as NULL. Rows come back as
        /// sp_QtyCompletedByWorkCenter_Result2, and the single-enumeration rule of
        /// sp_FetchHierarchy applies.
        /// </summary>
        public virtual ObjectResult<sp_QtyCompletedByWorkCenter_Result2> sp_QtyCompletedByWorkCenter(Nullable<System.DateTime> startDt, Nullable<System.DateTime> endDt, Nullable<int> progGrpL1, Nullable<int> progGrpL2, Nullable<int> progGrpL3)
        {
            var startDtParameter = startDt.HasValue ?
                new ObjectParameter("StartDt", startDt) :
                new ObjectParameter("StartDt", typeof(System.DateTime));
    
            var endDtParameter = endDt.HasValue ?
                new ObjectParameter("EndDt", endDt) :
                new ObjectParameter("EndDt", typeof(System.DateTime));
    
            var progGrpL1Parameter = progGrpL1.HasValue ?
                new ObjectParameter("ProgGrpL1", progGrpL1) :
                new ObjectParameter("ProgGrpL1", typeof(int));
    
            var progGrpL2Parameter = progGrpL2.HasValue ?
                new ObjectParameter("ProgGrpL2", progGrpL2) :
                new ObjectParameter("ProgGrpL2", typeof(int));
    
            var progGrpL3Parameter = progGrpL3.HasValue ?
                new ObjectParameter("ProgGrpL3", progGrpL3) :
                new ObjectParameter("ProgGrpL3", typeof(int));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction<sp_QtyCompletedByWorkCenter_Result2>("sp_QtyCompletedByWorkCenter", startDtParameter, endDtParameter, progGrpL1Parameter, progGrpL2Parameter, progGrpL3Parameter);
        }
    
        /// <summary>
        /// Takes the same arguments as sp_QtyCompletedByWorkCenter plus startDateOrDueDateFlag,
        /// which is sent as the int parameter StartDateOrDueDateFlag; a null flag is sent as NULL
        /// like the others.
        /// </summary>
        public virtual ObjectResult<sp_QtyReleasedByWorkCenter_Result> sp_QtyReleasedByWorkCenter(Nullable<System.DateTime> startDt, Nullable<System.DateTime> endDt, Nullable<int> progGrpL1, Nullable<int> progGrpL2, Nullable<int> progGrpL3, Nullable<int> startDateOrDueDateFlag)
        {
            var startDtParameter = startDt.HasValue ?
                new ObjectParameter("StartDt", startDt) :
                new ObjectParameter("StartDt", typeof(System.DateTime));
    
            var endDtParameter = endDt.HasValue ?
                new ObjectParameter("EndDt", endDt) :
                new ObjectParameter("EndDt", typeof(System.DateTime));
    
            var progGrpL1Parameter = progGrpL1.HasValue ?
                new ObjectParameter("ProgGrpL1", progGrpL1) :
                new ObjectParameter("ProgGrpL1", typeof(int));
    
            var progGrpL2Parameter = progGrpL2.HasValue ?
                new ObjectParameter("ProgGrpL2", progGrpL2) :
                new ObjectParameter("ProgGrpL2", typeof(int));
    
            var progGrpL3Parameter = progGrpL3.HasValue ?
                new ObjectParameter("ProgGrpL3", progGrpL3) :
                new ObjectParameter("ProgGrpL3", typeof(int));
    
            var startDateOrDueDateFlagParameter = startDateOrDueDateFlag.HasValue ?
                new ObjectParameter("StartDateOrDueDateFlag", startDateOrDueDateFlag) :
                new ObjectParameter("StartDateOrDueDateFlag", typeof(int));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction<sp_QtyReleasedByWorkCenter_Result>("sp_QtyReleasedByWorkCenter", startDtParameter, endDtParameter, progGrpL1Parameter, progGrpL2Parameter, progGrpL3Parameter, startDateOrDueDateFlagParameter);
        }
    
        /// <summary>
        /// Here the procedure's parameters carry a p prefix (pStartDt, pProgGrpL1 and so on), so
        /// the strings below differ from those of the two previous wrappers and must not be copied
        /// between them.
        /// </summary>
        public virtual ObjectResult<sp_QtyUnReleasedByWorkCenter_Result> sp_QtyUnReleasedByWorkCenter(Nullable<System.DateTime> pStartDt, Nullable<System.DateTime> pEndDt, Nullable<int> pProgGrpL1, Nullable<int> pProgGrpL2, Nullable<int> pProgGrpL3)
        {
            var pStartDtParameter = pStartDt.HasValue ?
                new ObjectParameter("pStartDt", pStartDt) :
                new ObjectParameter("pStartDt", typeof(System.DateTime));
    
            var pEndDtParameter = pEndDt.HasValue ?
                new ObjectParameter("pEndDt", pEndDt) :
                new ObjectParameter("pEndDt", typeof(System.DateTime));
    
            var pProgGrpL1Parameter = pProgGrpL1.HasValue ?
                new ObjectParameter("pProgGrpL1", pProgGrpL1) :
                new ObjectParameter("pProgGrpL1", typeof(int));
    
            var pProgGrpL2Parameter = pProgGrpL2.HasValue ?
                new ObjectParameter("pProgGrpL2", pProgGrpL2) :
                new ObjectParameter("pProgGrpL2", typeof(int));
    
            var pProgGrpL3Parameter = pProgGrpL3.HasValue ?
                new ObjectParameter("pProgGrpL3", pProgGrpL3) :
                new ObjectParameter("pProgGrpL3", typeof(int));
    
            // Rows are read from the database only as the ObjectResult is enumerated, so disposing
            // the context first makes reading fail.
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction<sp_QtyUnReleasedByWorkCenter_Result>("sp_QtyUnReleasedByWorkCenter", pStartDtParameter, pEndDtParameter, pProgGrpL1Parameter, pProgGrpL2Parameter, pProgGrpL3Parameter);
        }
    }
}
