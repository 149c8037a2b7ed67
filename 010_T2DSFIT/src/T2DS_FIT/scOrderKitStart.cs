/*
 * Carries four of OrderKitStartDtVw's fields (AssyLine, Q2C, JobName and KitStartDt) with non-null
 * defaults. KitStartDt is a plain DateTime here, so a null kit-start date from that class must be
 * replaced before it is assigned.
 */
using System;

namespace T2DS_FIT
{
    public class scOrderKitStart
    {
        private string _AssyLine;
        private string _Q2C;
        private string _JobName;
        private DateTime _KitStartDt;

        public string AssyLine
        {
            get { return _AssyLine; }
            set { _AssyLine = value; }
        }

        public string JobName
        {
            get { return _JobName; }
            set { _JobName = value; }
        }

        public DateTime KitStartDt
        {
            get { return _KitStartDt; }
            set { _KitStartDt = value; }
        }
        
        public string Q2C
        {
            get { return _Q2C; }
            set { _Q2C = value; }
        }

        public scOrderKitStart()
        {
            // The three strings start empty rather than null, so they can be concatenated or
            // compared at once.
            _AssyLine = "";
            _Q2C = "";
            _JobName = "";
            // Defaults the date to 1 January 1901, the same literal scHolidays and scDateValidate
            // use.
            _KitStartDt = Convert.ToDateTime("01/01/1901");
        }
    }
}
