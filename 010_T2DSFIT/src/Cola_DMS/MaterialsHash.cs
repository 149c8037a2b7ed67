/*
 * Carries the vendor, routing and cost hashtables loaded together for the materials import.
 */
using System.Collections;
namespace COLA_DMS
{
    internal class MaterialsHash
    {
        public Hashtable Vendors { get; set; }
        public Hashtable Routing { get; set; }
        public Hashtable Cost { get; set; }

    }
}
