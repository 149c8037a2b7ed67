/*
 * Holds one part number with its material, labor and overhead costs plus four more decimal
 * amounts.
 */
namespace COLA_DMS
{
    class scPartCost
    {
        public string PartNumber;
        public decimal MaterialCost;
        public decimal LaborCost;
        public decimal OverHeadCost;
        public decimal O08FBUR;
        public decimal O09PBUR;
        public decimal O10AMU;
        public decimal O11VBUR;
    }
}
