/*
 * Defines the Entity Framework DbContext for the FAB tables. It opens the connection named
 * SE0085FABEntities from the application config file. It exposes DbSets for the FAB, KPI,
 * work-center cross-reference and program-group entities. It wraps three stored-procedure function
 * imports. Model building throws, so the mapping has to come from designer metadata in the
 * connection string rather than from Code First.
 */
namespace T2DS_FIT
{
    using System.Data.Entity;
    using System.Data.Entity.Infrastructure;
    
    public class SE0085FABEntities : DbContext
    {
        /// <summary>
        /// The "name=" form makes EF require that connection-string entry; if the entry is missing,
        /// using the context fails rather than falling back to a default database.
        /// </summary>
        public SE0085FABEntities()
            : base("name=SE0085FABEntities")
        {
        }
    
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            // EF calls this only when it would build the model by Code First; throwing stops that
            // if the connection string lacks the designer metadata.
            throw new UnintentionalCodeFirstException();
        }
    
        /// <summary>
        /// Virtual DbSets let test code or proxies override them; each set queries and tracks rows
        /// of its entity through this context.
        /// </summary>
        public virtual DbSet<FabCompWorkCtr> FabCompWorkCtrs { get; set; }
        public virtual DbSet<FABHdrComment> FABHdrComments { get; set; }
        public virtual DbSet<FABHeaderData> FABHeaderDatas { get; set; }
        public virtual DbSet<FabKPIData> FabKPIDatas { get; set; }
        public virtual DbSet<FabKPIsDef> FabKPIsDefs { get; set; }
        public virtual DbSet<FabOpenOrder> FabOpenOrders { get; set; }
        public virtual DbSet<FabParam> FabParams { get; set; }
        public virtual DbSet<ProdWCXref> ProdWCXrefs { get; set; }
        public virtual DbSet<ProgGrpLevel1> ProgGrpLevel1 { get; set; }
        public virtual DbSet<ProgGrpLevel2> ProgGrpLevel2 { get; set; }
        public virtual DbSet<ProgGrpLevel3> ProgGrpLevel3 { get; set; }
    
        /// <summary>
        /// ExecuteFunction runs the named function import with no parameters and returns the int
        /// count of affected rows it reports.
        /// </summary>
        public virtual int sp_DropCreateFabOR()
        {
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_DropCreateFabOR");
        }
    
        /// <summary>
        /// Runs the sp_RemoveSpecialPaint import with no parameters and returns its reported row
        /// count.
        /// </summary>
        public virtual int sp_RemoveSpecialPaint()
        {
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("sp_RemoveSpecialPaint");
        }
    
        /// <summary>
        /// Calls a separately named import, spDropCreateFabOR, the same way as sp_DropCreateFabOR.
        /// </summary>
        public virtual int spDropCreateFabOR()
        {
            return ((IObjectContextAdapter)this).ObjectContext.ExecuteFunction("spDropCreateFabOR");
        }
    }
}
