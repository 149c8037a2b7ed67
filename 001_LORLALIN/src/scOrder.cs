/*
 * Data holders: scSecTerms accumulates panel and structure termination counts for one section and
 * converts them into hours with a per-hour rate. scOrders carries the order key fields and
 * engineering release date for one order line, as filled by the data interface.
 */
using System;

namespace LORLALIN {
    public class scSecTerms {
        private int _SecNum;
        private int _PanelTerm;
        private int _StructTerm;
        private decimal _TermPerHour;

        public scSecTerms() {
            _SecNum = -1;
            _PanelTerm = 0;
            _StructTerm = 0;
            // A new section defaults to a rate of 8 terminations per hour and SectionId -1 until
            // the caller sets them.
            _TermPerHour = 8;
        }

        /// <summary>
        /// Counts grow by plain int addition with no check, so a negative num lowers the count.
        /// </summary>
        public void IncrementPanelTerminations(int num) {
            _PanelTerm = _PanelTerm + num;
        }

        public void IncrementStructureTerminations(int num) {
            _StructTerm = _StructTerm + num;
        }
        
        /// <summary>
        /// The sum of both counts, not weighted by the rate.
        /// </summary>
        public int TotalTerms { get{ return _PanelTerm + _StructTerm; } }
        
        public int PanelTerminations {get {return _PanelTerm;}}
        public int StructureTerminations {get {return _StructTerm;}}
        
        /// <summary>
        /// Hours are terminations divided by the rate. For example, 20 panel terminations at 8 per
        /// hour give 2.5 hours. A zero rate yields 0 instead of dividing by zero.
        /// </summary>
        public double PanelHours {
            get {
                if (_TermPerHour != 0) {
                    return Convert.ToDouble(_PanelTerm) / Convert.ToDouble(_TermPerHour);  // pan only          
                } else {
                    return 0;
                } 
            }
        }

        public double StructureHours {
            get {
                if (_TermPerHour != 0) {
                    return Convert.ToDouble(_StructTerm) / Convert.ToDouble(_TermPerHour);  // structure only          
                } else {
                    return 0;
                } 
            }
        }

        public int SectionId {get {return _SecNum;} set {_SecNum = value;}}
        public decimal TerminationsPerHour {get {return _TermPerHour;} set {_TermPerHour = value;}}
    }

    public class scOrders {
        // -- object has properties of Frame Order
        private string _Q2CAssemLn;
        private string _Q2CFO;
        private string _Q2CLine;
        private string _Q2CSL;
        private string _Q2CSS;
        private DateTime _EngrRelDt;

        // -- constructor for framework order object
        public scOrders(){
            _Q2CAssemLn = "";
            _Q2CFO = "";
            _Q2CLine = "";
            _Q2CSL = "";
            _Q2CSS = "";
            _EngrRelDt = Convert.ToDateTime("01/01/1901");
        }

        public string Q2CAssemLn { get { return _Q2CAssemLn; } set { this._Q2CAssemLn = value; } }
        public string Q2CFO { get { return _Q2CFO; } set { this._Q2CFO = value; } }
        public string Q2CLine { get { return _Q2CLine; } set { this._Q2CLine = value; } }
        public string Q2CSL { get { return _Q2CSL; } set { this._Q2CSL = value; } }
        public string Q2CSS { get { return _Q2CSS; } set { this._Q2CSS = value; } }
        public DateTime EngrRelDt { get { return _EngrRelDt; } set { this._EngrRelDt = value; } }
    }
}
