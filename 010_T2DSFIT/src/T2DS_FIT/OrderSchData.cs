using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;

namespace T2DS_FIT
{
  /// <summary>
  /// OrderSchData - processing the SchData View and applying the following
  ///     Calculation of QuickStart Date - params in FabParams table
  ///     Kit start dates from new OSInterf table definition
  ///     overlay the BldReqSect value based on Kit Start dates and Workdays
  /// </summary>
  public class OrderSchData
  {
    /// <summary>
    /// Keyed by Q2C; the dictionary creation throws if the view returns the same Q2C twice.
    /// </summary>
    Dictionary<string, DateTime> dvOdrKitStart;  //retrieved from various OIA versions of [OrderKitsStart] 

    Dictionary<string, OrderLine> dvOrderId;

    double _LeadTime;
    double _ProcTime;
    Dictionary<DateTime, scHolidays> _dtHoliday;

    public OrderSchData()
    {
      // Always true in a new instance, so the kit start dates are read from the database on every
      // construction.
      if (dvOdrKitStart == null || dvOdrKitStart.Count() == 0)
      {
        dvOdrKitStart = new Dictionary<string, DateTime>();
        dvOdrKitStart = rtnDictKitStartDt();  //populate the Key => Q2C
      }

      dvOrderId = new Dictionary<string, OrderLine>();

      _dtHoliday = new Dictionary<DateTime, scHolidays>();
      LoadDictHolidays();

      // Lead and process times come from FabParams rows 1 and 2; First() throws if either row is
      // missing, since the query object is never null.
      if (_LeadTime == 0 || _ProcTime == 0)
      {
        using (SE0085FABEntities cntxt = new SE0085FABEntities())
        {
          IQueryable<decimal> p1 = (from lt in cntxt.FabParams where lt.FabParamValue == 1 select lt.FabParamData);
          if (p1 != null)
            _LeadTime = Convert.ToDouble(p1.First());
          IQueryable<decimal> p2 = (from lt in cntxt.FabParams where lt.FabParamValue == 2 select lt.FabParamData);
          if (p2 != null)
            _ProcTime = Convert.ToDouble(p2.First());
        }
      }
    }

    /// <summary>
    /// Loads holidays from 90 days back onward; keyed by date, so two holidays on the same date
    /// share one entry.
    /// </summary>
    private void LoadDictHolidays()
    {
      #region Retrieve Holidays - 90 days in past to as far into the future as available
      DateTime dtPast = DateTime.Today.AddDays(-90);
      using (SE0085CTEntities cntxt = new SE0085CTEntities())
      {
        IQueryable<scHolidays> hq = (from h in cntxt.HolidayLists
                                     where h.HolidayDate > dtPast
                                     select new scHolidays()
                                          {
                                            HolidayId = h.HolidayId,
                                            HolidayDesc = h.HolidayDesc,
                                            HolidayDate = h.HolidayDate,
                                            HolidayGroup = h.HolidayGroup,
                                            HolidayAdjDays = h.HolidayAdjDays
                                          });

        if (hq != null)
        {
          if (hq.Count() > 0)
          {
            foreach (scHolidays ht in hq)
              _dtHoliday[ht.HolidayDate] = ht;
          }
        }
      }
      #endregion
    }

    /// <summary>
    /// Moves the end date back off holidays and weekends, shifting the start by the same amount,
    /// then walks back to the start and pushes it back one day for each holiday or weekend day
    /// crossed. Example: end on a Sunday with no holidays moves back 2 days to Friday, and the
    /// start moves 2 days too.
    /// </summary>
    private scDateValidate ProcessWeekEndsHolidays(DateTime EndDate, DateTime StartDate)
    {
      #region Make tdt Data is consistent with weekends and holidays
      scDateValidate res = new scDateValidate();
      DateTime tdt = EndDate;
      DateTime sdt = StartDate;
      int j = 0;
      //set start, end date within work days or holidays
      DateTime chkDt = tdt.AddDays(j).Date;
      // A holiday lookup uses the date part only, so time of day on EndDate does not affect the
      // match.
      while (_dtHoliday.ContainsKey(chkDt))
      {
        scHolidays hd = new scHolidays();
        j += -1;
        chkDt = tdt.AddDays(j).Date;
        if (chkDt.DayOfWeek == DayOfWeek.Saturday)
          j += -1;
        else if (chkDt.DayOfWeek == DayOfWeek.Sunday)
          j += -2;
        chkDt = tdt.AddDays(j).Date;
      }
      if (chkDt.DayOfWeek == DayOfWeek.Saturday)
        j += -1;
      else if (chkDt.DayOfWeek == DayOfWeek.Sunday)
        j += -2;
      // Shifting both dates by the same offset keeps the span between them before holidays are
      // counted.
      tdt = tdt.AddDays(j);  //move to reflect EngrDt back for Holiday and weekend
      sdt = sdt.AddDays(j);  //move to reflect StartDt back for Holiday and weekend

      j = 0;
      chkDt = tdt.AddDays(j).Date;
      // Each non-working day met while walking back extends the start one more day, so the span
      // holds the original count of working days.
      while (chkDt > sdt)
      {
        chkDt = tdt.AddDays(j).Date;
        while (_dtHoliday.ContainsKey(chkDt))
        {
          scHolidays hd = new scHolidays();
          sdt = sdt.AddDays(-1);
          j += -1;
          chkDt = tdt.AddDays(j).Date;
          if (chkDt.DayOfWeek == DayOfWeek.Saturday)
          {
            sdt = sdt.AddDays(-1);
            j += -1;
          }
          else if (chkDt.DayOfWeek == DayOfWeek.Sunday)
          {
            sdt = sdt.AddDays(-2);
            j += -2;
          }
          chkDt = tdt.AddDays(j).Date;
        }
        if (chkDt.DayOfWeek == DayOfWeek.Saturday)
        {
          sdt = sdt.AddDays(-1);
          j += -1;
        }
        else if (chkDt.DayOfWeek == DayOfWeek.Sunday)
        {
          sdt = sdt.AddDays(-2);
          j += -2;
        }
        else
          j += -1;
      }
      res.EndDate = tdt;
      res.StartDate = sdt;
      #endregion
      return res;
    }

    /// <summary>
    /// Missing kit dates are not filled; an empty view yields an empty dictionary.
    /// </summary>
    private Dictionary<string, DateTime> rtnDictKitStartDt()
    {
      Dictionary<string, DateTime> res = new Dictionary<string, DateTime>();
      DateTime defDt = Convert.ToDateTime("01/01/2020");
      DateTime defDt1 = Convert.ToDateTime("01/01/1901");

      #region Retrieve Order Kit Start Date
      using (SE0085CTEntities cntxt = new SE0085CTEntities())
      {
        IQueryable<scOrderKitStart> okq = (from kt in cntxt.OrderKitStartDtVws
                                           select new scOrderKitStart()
                                           {
                                             AssyLine = kt.AssyLine,
                                             Q2C = kt.Q2C,
                                             JobName = kt.JobName,
                                             KitStartDt = (DateTime)kt.KitStartDt
                                           });
        if (okq != null)
        {
          if (okq.Count() > 0)
            res = okq.ToDictionary(t => t.Q2C, t => t.KitStartDt);
        }
      }

      #endregion Retrieve Order Kit Start Date

      return res;
    }

    /// <summary>
    /// A 15-character Q2C is split at 8, 3, 2 and 2 characters.
    /// </summary>
    private DateTime rtnKitStartDt(string Q2C)
    {
      string str1 = "", str2 = "", str3 = "", str4 = "";
      //split Q2C data into its parts
      if (Q2C.Length == 15)
      {
        str1 = Q2C.Substring(0, 8);
        str2 = Q2C.Substring(8, 3);
        str3 = Q2C.Substring(11, 2);
        str4 = Q2C.Substring(13, 2);
      }

      // 01/01/1901 is returned when no row is found; parsing depends on the current culture's date
      // format.
      DateTime res = Convert.ToDateTime("01/01/1901");
      #region Retrieve Order Kit Start Date
      using (SE0085CTEntities cntxt = new SE0085CTEntities())
      {
        // The ship date of the order line the Q2C names.
        IQueryable<DateTime?> okq = (from fo in cntxt.SEOrders
                                     join ol in cntxt.OrderLines
                                     on fo.OrderId equals ol.OrderId
                                     where fo.OrderFO == str1 && ol.OrderLineNum == str2 && ol.OrderLineSL == str3 && ol.OrderLineSS == str4
                                     select ol.OrderLineShipDt
                           );

        if (okq != null)
        {
          if (okq.Count() > 0)
          {
            // Value throws if that first ship date is null.
            res = okq.First().Value;
          }
        }
      }
      #endregion Retrieve Order Kit Start Date

      return res;
    }

    /// <summary>
    /// Finds the order line named by the parent key in kb_user_define_2 ("Parent:" + FO 8, line 3,
    /// SL 2, SS 2, or the 0_KANBAN_xxxxxx / 0_SPAINT_xxxxxx placeholders) and returns an order with
    /// its OrderLineId and the due dates worked back from the kit start date: FAS due date by the
    /// process time, original due date by the lead time, over weekends and holidays. Null when the
    /// line is not found.
    /// </summary>
    public FabOpenOrder calSchedule(FabOpenOrder FabOrder)
    {
      string ud2 = FabOrder.kb_user_define_2 ?? "";
      int pos = ud2.IndexOf("Parent:");
      if (pos < 0)
        return null;
      string Q2C = ud2.Substring(pos + 7).Trim();
      if (Q2C.Length < 15)
        return null;
      Q2C = Q2C.Substring(0, 15);

      OrderLine ol;
      if (!dvOrderId.TryGetValue(Q2C, out ol))
      {
        string fo = Q2C.Substring(0, 8), ln = Q2C.Substring(8, 3), sl = Q2C.Substring(11, 2), ss = Q2C.Substring(13, 2);
        using (SE0085CTEntities cntxt = new SE0085CTEntities())
        {
          ol = (from o in cntxt.SEOrders
                join l in cntxt.OrderLines on o.OrderId equals l.OrderId
                where o.OrderFO == fo && l.OrderLineNum == ln && l.OrderLineSL == sl && l.OrderLineSS == ss
                select l).FirstOrDefault();
        }
        dvOrderId[Q2C] = ol;
      }
      if (ol == null)
        return null;

      FabOpenOrder res = new FabOpenOrder();
      res.OrderLineId = ol.OrderLineId;
      // Without a kit start date the line's ship date stands in; with neither, no dates are set.
      DateTime kitStart;
      if (!dvOdrKitStart.TryGetValue(Q2C, out kitStart) && ol.OrderLineShipDt.HasValue)
        kitStart = rtnKitStartDt(Q2C);
      if (kitStart != default(DateTime))
      {
        scDateValidate dates = ProcessWeekEndsHolidays(kitStart.Date.AddDays(-_ProcTime), kitStart.Date.AddDays(-_LeadTime));
        res.kb_fas_due_dt = dates.EndDate;
        res.kb_orig_due_dt = dates.StartDate;
      }
      return res;
    }
  }
}
