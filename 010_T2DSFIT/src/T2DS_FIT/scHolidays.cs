/*
 * Carries one holiday's id, description, date, group and adjustment days as plain properties,
 * matching HolidayList's fields apart from HolidayAdjDaysDec. The constructor gives every field a
 * non-null default, so a new instance can be read before any property is set. A HolidayList row
 * maps over field by field with no null handling.
 */
using System;

namespace T2DS_FIT
{
    public class scHolidays
    {
        private int _HolidayId;
        private string _HolidayDesc;
        private DateTime _HolidayDate;
        private int _HolidayGroup;
        private int _HolidayAdjDays;

        public string HolidayDesc
        {
            get { return _HolidayDesc; }
            set { _HolidayDesc = value;  }
        }

        public int HolidayAdjDays
        {
            get { return _HolidayAdjDays; }
            set { _HolidayAdjDays = value; }
        }

        public int HolidayId
        {
            get { return _HolidayId; }
            set { _HolidayId = value; }
        }

        public DateTime HolidayDate
        {
            get { return _HolidayDate; }
            set { _HolidayDate = value; }
        }

        public int HolidayGroup
        {
            get { return _HolidayGroup; }
            set { _HolidayGroup = value; }
        }

        public scHolidays()
        {
            _HolidayId = 0;
            // An empty string rather than null, so HolidayDesc.Length or a string comparison works
            // on a new instance until a caller assigns null.
            _HolidayDesc = "";
            // The same 1901 default used by scDateValidate and scOrderKitStart; the literal gives
            // 1 January under day-first or month-first parsing.
            _HolidayDate = Convert.ToDateTime("01/01/1901");
            _HolidayGroup = 0;
            // Zero adjustment days until a value is assigned.
            _HolidayAdjDays = 0;
        }

    }
}
