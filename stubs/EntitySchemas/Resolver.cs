// Stand-in: Mono 6.8 ships System.Data.Entity.dll (EF4's ObjectContext) without its embedded resources,
// so it cannot read a model. This hands the missing ones over when the runtime asks for them: the
// CSDL/SSDL/MSL schemas from the EntityFramework package, and the SQL Server provider manifest from
// this assembly (the package's types without hierarchyid, which EF4 does not know, and without the
// store functions, which only Entity SQL calls by name).
using System;
using System.Reflection;

namespace EntitySchemas
{
    public static class Resolver
    {
        static bool installed;

        public static void Install()
        {
            if (installed) return;
            installed = true;
            AppDomain.CurrentDomain.ResourceResolve += (sender, e) =>
            {
                foreach (var asm in new[] { typeof(Resolver).Assembly, typeof(System.Data.Entity.DbContext).Assembly })
                    if (asm.GetManifestResourceInfo(e.Name) != null) return asm;
                return null;
            };
        }
    }
}
