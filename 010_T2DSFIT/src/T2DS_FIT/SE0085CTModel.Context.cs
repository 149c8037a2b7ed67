/*
 * Entity Framework context over one database that exposes each mapped table or view as a queryable
 * DbSet. It wraps stored procedures as methods that turn each argument into an ObjectParameter and
 * run the procedure through the underlying ObjectContext. Queries built on a DbSet run only when
 * enumerated or when First, Count and similar operators are called, and only while the context is
 * alive. That is why callers such as OrderSchData open it in a using block and finish reading
 * inside it. Each stored-procedure wrapper maps a null value argument to a typed NULL parameter
 * rather than dropping it.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.Data.Entity.Infrastructure;
    using System.Data.Entity.Core.Objects;
    
    public class SE0085CTEntities : DbContext
    {
        /// <summary>
        /// The "name=" form makes Entity Framework look up a connection string called
        /// SE0085CTEntities in the application configuration, and fail on first use if it is
        /// absent. That string must also carry the model mapping this context relies on.
        /// </summary>
        public SE0085CTEntities()
            : base("name=SE0085CTEntities")
        {
        }
    
        /// <summary>
        /// Entity Framework calls this only when it would build the model from the classes by
        /// convention. Throwing here means the mapping must come from the connection string's model
        /// metadata, so a plain database connection string makes the first query fail with this
        /// exception.
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            throw new UnintentionalCodeFirstException();
        }
    
        /// <summary>
        /// Each DbSet stands for one mapped table or view, and its entity type must also exist in
        /// the model mapping. OrderSchData reads HolidayLists, OrderKitStartDtVws, SEOrders and
        /// OrderLines from this context.
        /// </summary>
        public virtual DbSet<AssemblyLine> AssemblyLines { get; set; }
        public virtual DbSet<AssocAssigned> AssocAssigneds { get; set; }
        public virtual DbSet<AssocAssignType> AssocAssignTypes { get; set; }
        public virtual DbSet<AssocAssignVw> AssocAssignVws { get; set; }
        public virtual DbSet<Associate> Associates { get; set; }
        public virtual DbSet<AssocLookup> AssocLookups { get; set; }
        public virtual DbSet<AssyPart> AssyParts { get; set; }
        public virtual DbSet<DepartmentLevel1> DepartmentLevel1 { get; set; }
        public virtual DbSet<DepartmentLevel2> DepartmentLevel2 { get; set; }
        public virtual DbSet<DepartmentLevel3> DepartmentLevel3 { get; set; }
        public virtual DbSet<DepartmentLevel4> DepartmentLevel4 { get; set; }
        public virtual DbSet<DepartmentLevel5> DepartmentLevel5 { get; set; }
        public virtual DbSet<DepartmentLevel6> DepartmentLevel6 { get; set; }
        public virtual DbSet<DepartmentLevel7> DepartmentLevel7 { get; set; }
        public virtual DbSet<FASDtlReqSect> FASDtlReqSects { get; set; }
        public virtual DbSet<FASDtlRequestInt> FASDtlRequestInts { get; set; }
        public virtual DbSet<FlowLaneType> FlowLaneTypes { get; set; }
        public virtual DbSet<GatexRef> GatexRefs { get; set; }
        public virtual DbSet<HolidayList> HolidayLists { get; set; }
        public virtual DbSet<LaborVoucher> LaborVouchers { get; set; }
        public virtual DbSet<mdsq2ccd> mdsq2ccd { get; set; }
        public virtual DbSet<OrderDataVw01> OrderDataVw01 { get; set; }
        public virtual DbSet<OrderDataVw02> OrderDataVw02 { get; set; }
        public virtual DbSet<OrderFollowUpType> OrderFollowUpTypes { get; set; }
        public virtual DbSet<OrderKitStartDtVw> OrderKitStartDtVws { get; set; }
        public virtual DbSet<OrderLineComment> OrderLineComments { get; set; }
        public virtual DbSet<OrderLine> OrderLines { get; set; }
        public virtual DbSet<OrderLinesExt> OrderLinesExts { get; set; }
        public virtual DbSet<OrderLineStat> OrderLineStats { get; set; }
        public virtual DbSet<OrdersVw> OrdersVws { get; set; }
        public virtual DbSet<OrdFASExtDtl> OrdFASExtDtls { get; set; }
        public virtual DbSet<OrdFASExt> OrdFASExts { get; set; }
        public virtual DbSet<OrdLineAssocAssigned> OrdLineAssocAssigneds { get; set; }
        public virtual DbSet<OrdSection> OrdSections { get; set; }
        public virtual DbSet<PartAttr1> PartAttr1 { get; set; }
        public virtual DbSet<PartType> PartTypes { get; set; }
        public virtual DbSet<ProdFlowLane> ProdFlowLanes { get; set; }
        public virtual DbSet<ProductionCount> ProductionCounts { get; set; }
        public virtual DbSet<RoutingLaborVw> RoutingLaborVws { get; set; }
        public virtual DbSet<SectionsRouting> SectionsRoutings { get; set; }
        public virtual DbSet<SectLaborContent> SectLaborContents { get; set; }
        public virtual DbSet<SectLaborContentVw> SectLaborContentVws { get; set; }
        public virtual DbSet<SEOrder> SEOrders { get; set; }
        public virtual DbSet<RoutingSeq> RoutingSeqs { get; set; }
        public virtual DbSet<SEPlant> SEPlants { get; set; }
        public virtual DbSet<TPickLoc1> TPickLoc1 { get; set; }
        public virtual DbSet<TPickType> TPickTypes { get; set; }
    
        public virtual ObjectResult<string> RtnMESWorkCtrs(string pAssemblyLineAbbrv)
        {
            // A null abbreviation becomes a parameter with only a string type, so the procedure
            // receives a typed NULL instead of the parameter being left out. The same pattern
            // recurs for each value argument in the wrappers below.
            var pAssemblyLineAbbrvParameter = pAssemblyLineAbbrv != null ?
                new ObjectParameter("pAssemblyLineAbbrv", pAssemblyLineAbbrv) :
                new ObjectParameter("pAssemblyLineAbbrv", typeof(string));
    
            // ExecuteFunction<string> runs the procedure at once and returns an ObjectResult over
            // its rows. That result can be enumerated only once and must be read before the
            // context is disposed.
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction<string>("RtnMESWorkCtrs", pAssemblyLineAbbrvParameter);
        }
    
        public virtual int sp_OSEng_dB01_CancelOrders()
        {
            // The untyped ExecuteFunction overload returns an int, the row count the database
            // reports for the call, and no result rows.
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_OSEng_dB01_CancelOrders");
        }
    
        /// <summary>
        /// Either bound may be null. For example, a start date with null for the end sends the
        /// start value and a NULL DateTime for pTargetEnd, and the database decides how a NULL
        /// bound is treated.
        /// </summary>
        public virtual int sp_OSEng_dB01_LVDO_Refresh(Nullable<System.DateTime> pTargetStart, Nullable<System.DateTime> pTargetEnd)
        {
            var pTargetStartParameter = pTargetStart.HasValue ?
                new ObjectParameter("pTargetStart", pTargetStart) :
                new ObjectParameter("pTargetStart", typeof(System.DateTime));
    
            var pTargetEndParameter = pTargetEnd.HasValue ?
                new ObjectParameter("pTargetEnd", pTargetEnd) :
                new ObjectParameter("pTargetEnd", typeof(System.DateTime));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_OSEng_dB01_LVDO_Refresh", pTargetStartParameter, pTargetEndParameter);
        }
    
        /// <summary>
        /// Same parameter handling as the LVDO refresh, aimed at a different procedure, and the
        /// returned int is the reported row count.
        /// </summary>
        public virtual int sp_OSEng_dB01_SWBD_Refresh(Nullable<System.DateTime> pTargetStart, Nullable<System.DateTime> pTargetEnd)
        {
            var pTargetStartParameter = pTargetStart.HasValue ?
                new ObjectParameter("pTargetStart", pTargetStart) :
                new ObjectParameter("pTargetStart", typeof(System.DateTime));
    
            var pTargetEndParameter = pTargetEnd.HasValue ?
                new ObjectParameter("pTargetEnd", pTargetEnd) :
                new ObjectParameter("pTargetEnd", typeof(System.DateTime));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_OSEng_dB01_SWBD_Refresh", pTargetStartParameter, pTargetEndParameter);
        }
    
        /// <summary>
        /// It takes no parameters, so everything this refresh does is decided inside the database.
        /// </summary>
        public virtual int sp_OSOrderData_Refresh()
        {
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_OSOrderData_Refresh");
        }
    
        /// <summary>
        /// Returns an ObjectResult&lt;Nullable&lt;int&gt;&gt; with one value per row the procedure
        /// selects, any of which may be null, so callers must check HasValue on each.
        /// </summary>
        public virtual ObjectResult<Nullable<int>> sp_ProcessSchExec(string pAssemblyLineAbbrv, string pMfgGate)
        {
            var pAssemblyLineAbbrvParameter = pAssemblyLineAbbrv != null ?
                new ObjectParameter("pAssemblyLineAbbrv", pAssemblyLineAbbrv) :
                new ObjectParameter("pAssemblyLineAbbrv", typeof(string));
    
            var pMfgGateParameter = pMfgGate != null ?
                new ObjectParameter("pMfgGate", pMfgGate) :
                new ObjectParameter("pMfgGate", typeof(string));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction<Nullable<int>>("sp_ProcessSchExec", pAssemblyLineAbbrvParameter, pMfgGateParameter);
        }
    
        /// <summary>
        /// This variant takes no line or gate filter, and its result has the same shape as
        /// sp_ProcessSchExec.
        /// </summary>
        public virtual ObjectResult<Nullable<int>> sp_ProcessSchExecALL()
        {
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction<Nullable<int>>("sp_ProcessSchExecALL");
        }
    
        /// <summary>
        /// Each of the five arguments is mapped on its own. For example, pPerformLevel1 = 0.9m with
        /// pPerformLevel2 = null sends 0.9 as a decimal and a NULL decimal, and pScheduleDays = 10
        /// goes as an int.
        /// </summary>
        public virtual ObjectResult<Nullable<int>> sp_UpdateRunRate(string pAssemblyLineAbbrv, string pMfgGate, Nullable<decimal> pPerformLevel1, Nullable<decimal> pPerformLevel2, Nullable<int> pScheduleDays)
        {
            var pAssemblyLineAbbrvParameter = pAssemblyLineAbbrv != null ?
                new ObjectParameter("pAssemblyLineAbbrv", pAssemblyLineAbbrv) :
                new ObjectParameter("pAssemblyLineAbbrv", typeof(string));
    
            var pMfgGateParameter = pMfgGate != null ?
                new ObjectParameter("pMfgGate", pMfgGate) :
                new ObjectParameter("pMfgGate", typeof(string));
    
            var pPerformLevel1Parameter = pPerformLevel1.HasValue ?
                new ObjectParameter("pPerformLevel1", pPerformLevel1) :
                new ObjectParameter("pPerformLevel1", typeof(decimal));
    
            var pPerformLevel2Parameter = pPerformLevel2.HasValue ?
                new ObjectParameter("pPerformLevel2", pPerformLevel2) :
                new ObjectParameter("pPerformLevel2", typeof(decimal));
    
            var pScheduleDaysParameter = pScheduleDays.HasValue ?
                new ObjectParameter("pScheduleDays", pScheduleDays) :
                new ObjectParameter("pScheduleDays", typeof(int));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction<Nullable<int>>("sp_UpdateRunRate", pAssemblyLineAbbrvParameter, pMfgGateParameter, pPerformLevel1Parameter, pPerformLevel2Parameter, pScheduleDaysParameter);
        }
    
        public virtual ObjectResult<Nullable<int>> sp_UpdateRunRateALL()
        {
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction<Nullable<int>>("sp_UpdateRunRateALL");
        }
    
        /// <summary>
        /// For instance, pOrdSectsNum = null with pCompleteQty = 5 sends a NULL int for the section
        /// count and 5 for the quantity. ObjectParameter names must match the function import's
        /// parameter names exactly.
        /// </summary>
        public virtual int sp_CloseFASOrder(string pFASAsmblLn, string pFASOrdNbr, Nullable<int> pOrdSectsNum, Nullable<int> pCompleteQty)
        {
            var pFASAsmblLnParameter = pFASAsmblLn != null ?
                new ObjectParameter("pFASAsmblLn", pFASAsmblLn) :
                new ObjectParameter("pFASAsmblLn", typeof(string));
    
            var pFASOrdNbrParameter = pFASOrdNbr != null ?
                new ObjectParameter("pFASOrdNbr", pFASOrdNbr) :
                new ObjectParameter("pFASOrdNbr", typeof(string));
    
            var pOrdSectsNumParameter = pOrdSectsNum.HasValue ?
                new ObjectParameter("pOrdSectsNum", pOrdSectsNum) :
                new ObjectParameter("pOrdSectsNum", typeof(int));
    
            var pCompleteQtyParameter = pCompleteQty.HasValue ?
                new ObjectParameter("pCompleteQty", pCompleteQty) :
                new ObjectParameter("pCompleteQty", typeof(int));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_CloseFASOrder", pFASAsmblLnParameter, pFASOrdNbrParameter, pOrdSectsNumParameter, pCompleteQtyParameter);
        }
    
        /// <summary>
        /// A null pQ2C reaches the procedure as a NULL string rather than an empty one, and the
        /// database decides which rows that affects.
        /// </summary>
        public virtual int sp_DeleteRoutingDataByQ2C(string pQ2C)
        {
            var pQ2CParameter = pQ2C != null ?
                new ObjectParameter("pQ2C", pQ2C) :
                new ObjectParameter("pQ2C", typeof(string));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_DeleteRoutingDataByQ2C", pQ2CParameter);
        }
    
        public virtual int sp_UpdKitCounts()
        {
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_UpdKitCounts");
        }
    
        /// <summary>
        /// rQueueCnt is passed through as given rather than built from a value. The caller
        /// therefore creates that ObjectParameter with its name and type, and reads whatever the
        /// procedure sets on it from rQueueCnt.Value after this returns.
        /// </summary>
        public virtual int spMESWorkCtrQueue(string pPreWorkCenter, string pAltPreWorkCenter, string pWorkCenter, ObjectParameter rQueueCnt)
        {
            var pPreWorkCenterParameter = pPreWorkCenter != null ?
                new ObjectParameter("pPreWorkCenter", pPreWorkCenter) :
                new ObjectParameter("pPreWorkCenter", typeof(string));
    
            var pAltPreWorkCenterParameter = pAltPreWorkCenter != null ?
                new ObjectParameter("pAltPreWorkCenter", pAltPreWorkCenter) :
                new ObjectParameter("pAltPreWorkCenter", typeof(string));
    
            var pWorkCenterParameter = pWorkCenter != null ?
                new ObjectParameter("pWorkCenter", pWorkCenter) :
                new ObjectParameter("pWorkCenter", typeof(string));
    
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("spMESWorkCtrQueue", pPreWorkCenterParameter, pAltPreWorkCenterParameter, pWorkCenterParameter, rQueueCnt);
        }
    }
}
