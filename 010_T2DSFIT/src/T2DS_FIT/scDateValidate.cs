/*
 * Carries a start and end date pair, both starting at 1 January 1901 instead of DateTime.MinValue;
 * nothing here checks that the start comes before the end.
 */
using System;

namespace T2DS_FIT
{
    public class scDateValidate
    {
        private DateTime _EndDate;
        private DateTime _StartDate;

        public DateTime EndDate
        {
            get { return _EndDate; }
            set { _EndDate = value; }
        }

        public DateTime StartDate
        {
            get { return _StartDate;  }
            set { _StartDate = value;  }
        }

        public scDateValidate()
        {
            // The literal reads as 1 January 1901 with either day-first or month-first culture
            // ordering.
            _EndDate = Convert.ToDateTime("01/01/1901");
            _StartDate = Convert.ToDateTime("01/01/1901");
        }
    }
}
