/*
 * Holds one holiday row with date, description, group number and required day adjustment, plus an
 * optional HolidayAdjDaysDec that may be null.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class HolidayList
    {
        public int HolidayAdjDays { get; set; }
        public Nullable<int> HolidayAdjDaysDec { get; set; }
        public System.DateTime HolidayDate { get; set; }
        public string HolidayDesc { get; set; }
        public int HolidayGroup { get; set; }
        public int HolidayId { get; set; }
    }
}
