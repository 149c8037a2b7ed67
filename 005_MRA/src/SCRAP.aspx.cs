namespace MRA
{
    // SCRAP entry: the NCR page for a scrapped NCR, mailed as SCRAP (Flag 2).
    public class SCRAP : NCR
    {
        protected override int Flag { get { return 2; } }
    }
}
