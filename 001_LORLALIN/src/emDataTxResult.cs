/*
 * Result codes numbered 0 to 2, then 98 and 99.
 */
namespace LORLALIN
{
    public enum emDataTxResult
    {
        NotDefined, Append, Update,
        GateNF = 98, SectionNF = 99
    };
}
