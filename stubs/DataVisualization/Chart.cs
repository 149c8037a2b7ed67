// Stand-in for the MS Chart web control (System.Web.UI.DataVisualization.Charting.Chart): draws its series
// with System.Drawing into a PNG, which SaveImage writes to a stream and Render puts on the page as an <img>.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Web.UI.WebControls;

namespace System.Web.UI.DataVisualization.Charting
{
    [ParseChildren(true), PersistChildren(false)]
    public partial class Chart : WebControl
    {
        static readonly Color[] Palette = { Color.FromArgb(65, 140, 240), Color.FromArgb(252, 180, 65), Color.FromArgb(224, 64, 10),
            Color.FromArgb(5, 100, 146), Color.FromArgb(191, 191, 191), Color.FromArgb(26, 59, 105), Color.FromArgb(255, 227, 130) };

        [PersistenceMode(PersistenceMode.InnerProperty)] public SeriesCollection Series { get; } = new SeriesCollection();
        [PersistenceMode(PersistenceMode.InnerProperty)] public ChartAreaCollection ChartAreas { get; } = new ChartAreaCollection();
        [PersistenceMode(PersistenceMode.InnerProperty)] public LegendCollection Legends { get; } = new LegendCollection();
        [PersistenceMode(PersistenceMode.InnerProperty)] public TitleCollection Titles { get; } = new TitleCollection();
        [PersistenceMode(PersistenceMode.InnerProperty)] public AnnotationCollection Annotations { get; } = new AnnotationCollection();
        /// <summary>
        /// BorderSkin is kept but never drawn here, whereas the chart control draws the chosen skin
        /// frame.
        /// </summary>
        public BorderSkin BorderSkin { get; } = new BorderSkin();
        public Color BorderlineColor { get; set; } = Color.Empty;
        public int BorderlineWidth { get; set; } = 1;

        // As in the chart control, view state is off unless the page turns it on (EnableViewState="true").
        public Chart() : base(HtmlTextWriterTag.Img) { EnableViewState = false; }

        /// <summary>
        /// The format argument is ignored and a PNG is always written, whereas the chart control
        /// encodes the requested format.
        /// </summary>
        public void SaveImage(Stream imageStream, ChartImageFormat format)
        {
            using (Bitmap bmp = Draw()) bmp.Save(imageStream, ImageFormat.Png);
        }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            using (var ms = new MemoryStream())
            {
                SaveImage(ms, ChartImageFormat.Png);
                // The image goes inline as a base64 data URI, where the chart control serves it
                // through its image handler or a saved file.
                writer.AddAttribute(HtmlTextWriterAttribute.Src, "data:image/png;base64," + Convert.ToBase64String(ms.ToArray()));
            }
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID);
            writer.AddAttribute(HtmlTextWriterAttribute.Alt, string.Join(" ", Titles.Where(t => t.Visible).Select(t => t.Text)));
            if (toolTips.Count > 0) writer.AddAttribute("usemap", "#" + ClientID + "ImageMap");
        }

        // Points with a ToolTip get an image map area, as the chart control gives them.
        protected override void Render(HtmlTextWriter writer)
        {
            base.Render(writer);
            if (toolTips.Count == 0) return;
            writer.Write("<map name=\"" + ClientID + "ImageMap\" id=\"" + ClientID + "ImageMap\">");
            // Each area is a circle of radius 5, whereas the chart control shapes areas after the
            // drawn point, for example a rectangle for a column.
            foreach (var t in toolTips)
                writer.Write("<area shape=\"circle\" coords=\"" + (int)t.Value.X + "," + (int)t.Value.Y + ",5\" title=\"" + HttpUtility.HtmlAttributeEncode(t.Key) + "\" alt=\"" + HttpUtility.HtmlAttributeEncode(t.Key) + "\" />");
            writer.Write("</map>");
        }

        readonly List<KeyValuePair<string, PointF>> toolTips = new List<KeyValuePair<string, PointF>>();

        int PixelWidth => Width.IsEmpty ? 300 : (int)Width.Value;
        int PixelHeight => Height.IsEmpty ? 300 : (int)Height.Value;

        Color SeriesColor(Series s) => s.Color.IsEmpty ? Palette[Series.IndexOf(s) % Palette.Length] : s.Color;

        Bitmap Draw()
        {
            int w = PixelWidth, h = PixelHeight;
            toolTips.Clear();
            var bmp = new Bitmap(w, h);
            using (Graphics g = Graphics.FromImage(bmp))
            using (var small = new Font(FontFamily.GenericSansSerif, 8f))
            {
                g.SmoothingMode = SmoothingMode.AntiAlias;
                g.Clear(BackColor.IsEmpty ? Color.White : BackColor);
                if (!BorderlineColor.IsEmpty && BorderlineWidth > 0)
                    using (var pen = new Pen(BorderlineColor, BorderlineWidth)) g.DrawRectangle(pen, BorderlineWidth / 2, BorderlineWidth / 2, w - BorderlineWidth, h - BorderlineWidth);

                var plot = new RectangleF(10, 8, w - 20, h - 16);
                foreach (Title t in Titles.Where(t => t.Visible && !string.IsNullOrEmpty(t.Text)))
                {
                    Font f = t.Font ?? new Font(FontFamily.GenericSansSerif, 11f, FontStyle.Bold);
                    SizeF size = g.MeasureString(t.Text, f);
                    g.DrawString(t.Text, f, Brushes.Black, (w - size.Width) / 2, plot.Top);
                    plot = new RectangleF(plot.X, plot.Top + size.Height + 4, plot.Width, plot.Height - size.Height - 4);
                }

                // Only the first enabled legend and the first visible chart area are drawn, and
                // all series go into that one area, whereas the chart control draws each legend
                // and area.
                Legend legend = Legends.FirstOrDefault(l => l.Enabled);
                var items = new List<KeyValuePair<string, Color>>();
                // When any series is a pie, only the first pie is drawn and every other series is
                // left out.
                Series pie = Series.FirstOrDefault(s => s.ChartType == SeriesChartType.Pie);
                if (pie != null)
                    for (int i = 0; i < pie.Points.Count; i++) items.Add(new KeyValuePair<string, Color>(pie.Points[i].AxisLabel ?? pie.Points[i].YValues[0].ToString(), Palette[i % Palette.Length]));
                else
                    foreach (Series s in Series) items.Add(new KeyValuePair<string, Color>(s.LegendText ?? s.Name, SeriesColor(s)));
                if (legend != null && items.Count > 0) plot = DrawLegend(g, small, legend, items, plot);

                ChartArea area = ChartAreas.FirstOrDefault(a => a.Visible);
                if (area != null)
                {
                    if (pie != null) DrawPie(g, small, pie, plot);
                    else DrawAxes(g, small, area, plot);
                }

                foreach (TextAnnotation a in Annotations.OfType<TextAnnotation>())
                    using (var brush = new SolidBrush(a.ForeColor))
                    {
                        SizeF size = g.MeasureString(a.Text, Font0);
                        g.DrawString(a.Text, Font0, brush, (float)(a.X * w / 100) - size.Width / 2, (float)(a.Y * h / 100) - size.Height / 2);
                    }
            }
            return bmp;
        }

        static readonly Font Font0 = new Font(FontFamily.GenericSansSerif, 10f);

        RectangleF DrawLegend(Graphics g, Font f, Legend legend, List<KeyValuePair<string, Color>> items, RectangleF plot)
        {
            bool side = legend.Docking == Docking.Right || legend.Docking == Docking.Left;
            float itemW = items.Max(i => g.MeasureString(i.Key, f).Width) + 24, lineH = f.Height + 4;
            float x, y;
            if (side)
            {
                x = legend.Docking == Docking.Right ? plot.Right - itemW : plot.Left;
                y = plot.Top + (plot.Height - lineH * items.Count) / 2;
                plot = new RectangleF(legend.Docking == Docking.Left ? plot.Left + itemW : plot.Left, plot.Top, plot.Width - itemW, plot.Height);
            }
            else
            {
                x = plot.Left + (plot.Width - itemW * items.Count) / 2;
                y = legend.Docking == Docking.Top ? plot.Top : plot.Bottom - lineH;
                plot = new RectangleF(plot.Left, legend.Docking == Docking.Top ? plot.Top + lineH : plot.Top, plot.Width, plot.Height - lineH);
            }
            foreach (var item in items)
            {
                using (var b = new SolidBrush(item.Value)) g.FillRectangle(b, x, y + 3, 14, lineH - 8);
                g.DrawString(item.Key, f, Brushes.Black, x + 18, y);
                if (side) y += lineH; else x += itemW;
            }
            return plot;
        }

        /// <summary>
        /// Pie slices add no tool tips, so pie points get no image map areas, unlike in the chart
        /// control.
        /// </summary>
        void DrawPie(Graphics g, Font f, Series s, RectangleF plot)
        {
            double total = s.Points.Sum(p => Math.Max(0, p.YValues[0]));
            float d = Math.Min(plot.Width, plot.Height) - 10;
            var box = new RectangleF(plot.Left + (plot.Width - d) / 2, plot.Top + (plot.Height - d) / 2, d, d);
            float start = -90;
            for (int i = 0; i < s.Points.Count && total > 0; i++)
            {
                float sweep = (float)(360 * Math.Max(0, s.Points[i].YValues[0]) / total);
                using (var b = new SolidBrush(Palette[i % Palette.Length])) g.FillPie(b, box.X, box.Y, box.Width, box.Height, start, sweep);
                g.DrawPie(Pens.White, box.X, box.Y, box.Width, box.Height, start, sweep);
                double mid = (start + sweep / 2) * Math.PI / 180;
                string text = s.Points[i].Label ?? s.Points[i].YValues[0].ToString();
                SizeF size = g.MeasureString(text, f);
                g.DrawString(text, f, Brushes.Black, (float)(box.X + d / 2 + Math.Cos(mid) * d / 3) - size.Width / 2, (float)(box.Y + d / 2 + Math.Sin(mid) * d / 3) - size.Height / 2);
                start += sweep;
            }
        }

        void DrawAxes(Graphics g, Font f, ChartArea area, RectangleF plot)
        {
            int n = Series.Count == 0 ? 0 : Series.Max(s => s.Points.Count);
            // Stacked area series pile up on each other; every other series stands on zero.
            var stacked = Series.Where(s => s.ChartType == SeriesChartType.StackedArea).ToList();
            double top = 0;
            for (int i = 0; i < n; i++)
            {
                top = Math.Max(top, stacked.Sum(s => i < s.Points.Count ? s.Points[i].YValues[0] : 0));
                foreach (Series s in Series.Except(stacked)) if (i < s.Points.Count) top = Math.Max(top, s.Points[i].YValues[0]);
            }
            // Without a fixed Maximum the axis runs to 110% of the highest value (40 gives 44),
            // with no rounding to a round number as the chart control does.
            double max = !double.IsNaN(area.AxisY.Maximum) && area.AxisY.Maximum > 0 ? area.AxisY.Maximum : (top > 0 ? top * 1.1 : 1);

            List<string> labels = Enumerable.Range(0, n).Select(i => Series.Select(s => i < s.Points.Count ? s.Points[i].AxisLabel : null)
                .FirstOrDefault(l => !string.IsNullOrEmpty(l)) ?? (i + 1).ToString()).ToList();
            // Any nonzero label angle turns the labels by -90 degrees, whereas the chart control
            // uses the given angle.
            bool vertical = area.AxisX.LabelStyle.Angle != 0;
            float labelH = labels.Count == 0 ? f.Height : labels.Max(l => vertical ? g.MeasureString(l, f).Width : f.Height) + 6;
            float left = plot.Left + 50 + (string.IsNullOrEmpty(area.AxisY.Title) ? 0 : 16);
            float bottom = plot.Bottom - labelH - (string.IsNullOrEmpty(area.AxisX.Title) ? 0 : 16);
            var r = new RectangleF(left, plot.Top + 6, Math.Max(10, plot.Right - left - 10), Math.Max(10, bottom - plot.Top - 6));
            if (!area.BackColor.IsEmpty) using (var b = new SolidBrush(area.BackColor)) g.FillRectangle(b, r);

            Func<double, float> yPos = v => (float)(r.Bottom - r.Height * Math.Min(v, max) / max);
            Func<int, float> xPos = i => r.Left + r.Width * (i + 0.5f) / Math.Max(1, n);
            // The value axis always starts at zero and has five equal steps, whereas the chart
            // control chooses its own minimum and interval.
            for (int t = 0; t <= 5; t++)
            {
                double v = max * t / 5;
                if (area.AxisY.MajorGrid.Enabled) g.DrawLine(Pens.LightGray, r.Left, yPos(v), r.Right, yPos(v));
                string s = v.ToString("0.##");
                g.DrawString(s, f, Brushes.Black, r.Left - g.MeasureString(s, f).Width - 2, yPos(v) - f.Height / 2);
            }
            using (var axisPen = new Pen(Color.Black, Math.Max(1, area.AxisX.LineWidth)))
            {
                g.DrawLine(axisPen, r.Left, r.Top, r.Left, r.Bottom);
                g.DrawLine(axisPen, r.Left, r.Bottom, r.Right, r.Bottom);
            }
            using (var labelBrush = new SolidBrush(area.AxisX.LabelStyle.ForeColor))
                for (int i = 0; i < n; i++)
                {
                    SizeF size = g.MeasureString(labels[i], f);
                    if (vertical)
                    {
                        var state = g.Save();
                        g.TranslateTransform(xPos(i) - size.Height / 2, r.Bottom + 4 + size.Width);
                        g.RotateTransform(-90);
                        g.DrawString(labels[i], f, labelBrush, 0, 0);
                        g.Restore(state);
                    }
                    else g.DrawString(labels[i], f, labelBrush, xPos(i) - size.Width / 2, r.Bottom + 3);
                }
            if (!string.IsNullOrEmpty(area.AxisX.Title))
            {
                Font tf = area.AxisX.TitleFont ?? f;
                SizeF size = g.MeasureString(area.AxisX.Title, tf);
                g.DrawString(area.AxisX.Title, tf, Brushes.Black, r.Left + (r.Width - size.Width) / 2, plot.Bottom - size.Height);
            }
            if (!string.IsNullOrEmpty(area.AxisY.Title))
            {
                Font tf = area.AxisY.TitleFont ?? f;
                SizeF size = g.MeasureString(area.AxisY.Title, tf);
                var state = g.Save();
                g.TranslateTransform(plot.Left, r.Top + (r.Height + size.Width) / 2);
                g.RotateTransform(-90);
                g.DrawString(area.AxisY.Title, tf, Brushes.Black, 0, 0);
                g.Restore(state);
            }

            var baseLine = new double[n];
            float barW = r.Width / Math.Max(1, n) * 0.7f;
            var columns = Series.Where(s => s.ChartType == SeriesChartType.Column).ToList();
            foreach (Series s in Series)
            {
                Color c = SeriesColor(s);
                var pts = s.Points.Take(n).ToList();
                if (stacked.Contains(s))
                {
                    if (pts.Count == 0) continue;
                    var poly = new List<PointF>();
                    for (int i = 0; i < pts.Count; i++) poly.Add(new PointF(xPos(i), yPos(baseLine[i] + pts[i].YValues[0])));
                    for (int i = pts.Count - 1; i >= 0; i--) poly.Add(new PointF(xPos(i), yPos(baseLine[i])));
                    using (var b = new SolidBrush(Color.FromArgb(200, c))) g.FillPolygon(b, poly.ToArray());
                    for (int i = 0; i < pts.Count; i++) baseLine[i] += pts[i].YValues[0];
                }
                else if (columns.Contains(s))
                {
                    float each = barW / columns.Count;
                    for (int i = 0; i < pts.Count; i++)
                    {
                        float x = xPos(i) - barW / 2 + each * columns.IndexOf(s), y = yPos(pts[i].YValues[0]);
                        using (var b = new SolidBrush(c)) g.FillRectangle(b, x, y, each, r.Bottom - y);
                    }
                }
                else
                {
                    var line = pts.Select((p, i) => new PointF(xPos(i), yPos(p.YValues[0]))).ToArray();
                    if (line.Length > 1) using (var pen = new Pen(c, Math.Max(1, s.BorderWidth))) g.DrawLines(pen, line);
                    if (s.MarkerStyle != MarkerStyle.None || line.Length == 1)
                        using (var b = new SolidBrush(c))
                            foreach (PointF p in line) g.FillEllipse(b, p.X - s.MarkerSize / 2f, p.Y - s.MarkerSize / 2f, s.MarkerSize, s.MarkerSize);
                }
                // Only #VALY is replaced, so other chart keywords such as #VALX or #SERIESNAME
                // stay in the text as written.
                for (int i = 0; i < pts.Count; i++)
                    if (!string.IsNullOrEmpty(pts[i].ToolTip ?? s.ToolTip)) // the series' tool tip stands for each point's; #VALY{G} is its value
                        toolTips.Add(new KeyValuePair<string, PointF>(System.Text.RegularExpressions.Regex.Replace(pts[i].ToolTip ?? s.ToolTip, @"#VALY(\{(\w+)\})?",
                            m => pts[i].YValues[0].ToString(m.Groups[2].Success ? m.Groups[2].Value : "G")), new PointF(xPos(i), yPos(baseLine[i] + (stacked.Contains(s) ? 0 : pts[i].YValues[0])))));
                for (int i = 0; i < pts.Count; i++)
                    if (!string.IsNullOrEmpty(pts[i].Label))
                    {
                        SizeF size = g.MeasureString(pts[i].Label, f);
                        g.DrawString(pts[i].Label, f, Brushes.Black, xPos(i) - size.Width / 2, yPos(baseLine[i] + (stacked.Contains(s) ? 0 : pts[i].YValues[0])) - size.Height - 2);
                    }
            }
        }
    }
}
