/*
 * Describes an order with its FO, job name and purchaser text, and holds its OrderLine objects in
 * a set that starts empty.
 */
namespace T2DS_FIT
{
    using System.Collections.Generic;
    
    public partial class SEOrder
    {
        public SEOrder()
        {
            this.OrderLines = new HashSet<OrderLine>();
        }
    
        public virtual ICollection<OrderLine> OrderLines { get; set; }
    
        public string OrderFO { get; set; }
        public int OrderId { get; set; }
        public string OrderJobName { get; set; }
        public string OrderPurchaser { get; set; }
    }
}
