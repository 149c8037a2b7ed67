/*
 * Holds one flat row of assembly line, job name and description, Q2C text, and nullable kit-start
 * and actual assembly-start dates, with no key navigation.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class OrderKitStartDtVw
    {
        public string AssyLine { get; set; }
        public string JobDesc { get; set; }
        public string JobName { get; set; }
        /// <summary>
        /// Nullable; scOrderKitStart.KitStartDt is a plain DateTime, so a null here needs a
        /// replacement value before it is copied there.
        /// </summary>
        public Nullable<System.DateTime> KitStartDt { get; set; }
        public Nullable<System.DateTime> OrderLineActAssyStDt { get; set; }
        public string Q2C { get; set; }
    }
}
