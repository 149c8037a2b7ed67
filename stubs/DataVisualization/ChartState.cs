// Stand-in for the MS Chart control's view state: with EnableViewState on, the series, points, titles, legends, chart
// areas and text annotations set in one request are there again on the postback (so SaveImage in a click handler
// draws the chart as last shown).
using System;
using System.Drawing;
using System.Linq;
using System.Web.UI;

namespace System.Web.UI.DataVisualization.Charting
{
    public partial class Chart
    {
        protected override object SaveViewState()
        {
            // Each point is saved with YValues[0] only, so a point with more Y values comes back
            // with one on postback; the real chart keeps every Y value of a point.
            object[] series = Series.Select(s => (object)new object[] { s.Name, (int)s.ChartType, (int)s.MarkerStyle, s.MarkerSize, s.BorderWidth,
                s.LegendText, Argb(s.Color), s.Points.Select(p => (object)new object[] { p.XValue, p.YValues[0], p.Label, p.AxisLabel, p.ToolTip }).ToArray() }).ToArray();
            object[] titles = Titles.Select(t => (object)new object[] { t.Name, t.Text, t.Visible, FontText(t.Font) }).ToArray();
            object[] legends = Legends.Select(l => (object)new object[] { l.Name, l.Enabled, (int)l.Docking }).ToArray();
            object[] areas = ChartAreas.Select(a => (object)new object[] { a.Name, a.Visible, Argb(a.BackColor), a.Area3DStyle.Enable3D, AxisState(a.AxisX), AxisState(a.AxisY) }).ToArray();
            // Only TextAnnotation items are saved; any other annotation kind is dropped on
            // postback.
            object[] notes = Annotations.OfType<TextAnnotation>().Select(n => (object)new object[] { n.X, n.Y, n.Text, Argb(n.ForeColor) }).ToArray();
            return new Pair(base.SaveViewState(), new object[] { series, titles, legends, areas, notes, Argb(BorderlineColor), BorderlineWidth });
        }

        protected override void LoadViewState(object savedState)
        {
            var pair = (Pair)savedState;
            base.LoadViewState(pair.First);
            var st = (object[])pair.Second;
            Series.Clear();
            foreach (object[] o in (object[])st[0])
            {
                var s = new Series((string)o[0]) { ChartType = (SeriesChartType)o[1], MarkerStyle = (MarkerStyle)o[2], MarkerSize = (int)o[3], BorderWidth = (int)o[4], LegendText = (string)o[5], Color = FromArgb((int)o[6]) };
                foreach (object[] p in (object[])o[7]) s.Points.Add(new DataPoint { XValue = (double)p[0], YValues = new[] { (double)p[1] }, Label = (string)p[2], AxisLabel = (string)p[3], ToolTip = (string)p[4] });
                Series.Add(s);
            }
            Titles.Clear();
            foreach (object[] o in (object[])st[1]) Titles.Add(new Title((string)o[1]) { Name = (string)o[0], Visible = (bool)o[2], Font = TextFont((string)o[3]) });
            Legends.Clear();
            foreach (object[] o in (object[])st[2]) Legends.Add(new Legend((string)o[0]) { Enabled = (bool)o[1], Docking = (Docking)o[2] });
            ChartAreas.Clear();
            foreach (object[] o in (object[])st[3])
            {
                var a = new ChartArea((string)o[0]) { Visible = (bool)o[1], BackColor = FromArgb((int)o[2]) };
                a.Area3DStyle.Enable3D = (bool)o[3];
                LoadAxis(a.AxisX, (object[])o[4]);
                LoadAxis(a.AxisY, (object[])o[5]);
                ChartAreas.Add(a);
            }
            Annotations.Clear();
            foreach (object[] o in (object[])st[4]) Annotations.Add(new TextAnnotation { X = (double)o[0], Y = (double)o[1], Text = (string)o[2], ForeColor = FromArgb((int)o[3]) });
            BorderlineColor = FromArgb((int)st[5]);
            BorderlineWidth = (int)st[6];
        }

        static object[] AxisState(Axis x) => new object[] { x.Title, x.Maximum, x.Interval, x.LineWidth, x.LabelStyle.Angle, Argb(x.LabelStyle.ForeColor), x.MajorGrid.Enabled, FontText(x.TitleFont) };

        static void LoadAxis(Axis x, object[] o)
        {
            x.Title = (string)o[0]; x.Maximum = (double)o[1]; x.Interval = (double)o[2]; x.LineWidth = (int)o[3];
            x.LabelStyle.Angle = (int)o[4]; x.LabelStyle.ForeColor = FromArgb((int)o[5]); x.MajorGrid.Enabled = (bool)o[6]; x.TitleFont = TextFont((string)o[7]);
        }

        static int Argb(Color c) => c.IsEmpty ? 0 : c.ToArgb();
        static Color FromArgb(int argb) => argb == 0 ? Color.Empty : Color.FromArgb(argb);
        static string FontText(Font f) => f == null ? null : f.FontFamily.Name + ";" + f.Size.ToString(global::System.Globalization.CultureInfo.InvariantCulture) + ";" + (int)f.Style;

        static Font TextFont(string s)
        {
            if (s == null) return null;
            string[] p = s.Split(';');
            return new Font(p[0], float.Parse(p[1], global::System.Globalization.CultureInfo.InvariantCulture), (FontStyle)int.Parse(p[2]));
        }
    }
}
