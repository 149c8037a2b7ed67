// Stand-in for the MS Chart control's object model (System.Web.UI.DataVisualization.Charting): series, points,
// chart areas, axes, legends, titles and annotations, with the members the web apps use.
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;

namespace System.Web.UI.DataVisualization.Charting
{
    public enum SeriesChartType { Line, Column, StackedArea, Pie }
    public enum MarkerStyle { None, Circle, Diamond }
    public enum Docking { Top, Right, Bottom, Left }
    public enum ChartImageFormat { Png }
    public enum BorderSkinStyle { None, Emboss }
    public enum ChartDashStyle { NotSet, Solid }
    public enum LegendStyle { Column, Table }
    public enum LegendTableStyle { Auto, Wide }

    /// <summary>A collection of named chart elements, indexed by position or by name.</summary>
    public class NamedCollection<T> : Collection<T> where T : class
    {
        internal Func<T, string> NameOf = t => null;
        public T this[string name]
        {
            get
            {
                var found = this.FirstOrDefault(t => NameOf(t) == name);
                if (found == null) throw new ArgumentException("No chart element named '" + name + "'.");
                return found;
            }
        }
        protected override void InsertItem(int index, T item)
        {
            string name = NameOf(item);
            if (name != null && this.Any(t => NameOf(t) == name)) throw new ArgumentException("A chart element named '" + name + "' already exists.");
            base.InsertItem(index, item);
        }
    }

    public class DataPoint
    {
        public double XValue { get; set; }
        public double[] YValues { get; set; } = new double[1];
        public string Label { get; set; }
        public string LabelToolTip { get; set; }
        public string AxisLabel { get; set; }
        public string ToolTip { get; set; }
    }

    public class DataPointCollection : Collection<DataPoint>
    {
        public int AddY(double y)
        {
            Add(new DataPoint { XValue = Count + 1, YValues = new[] { y } });
            return Count - 1;
        }

        public int AddXY(object x, double y)
        {
            var p = new DataPoint { YValues = new[] { y } };
            if (x is DateTime) { p.XValue = ((DateTime)x).ToOADate(); p.AxisLabel = ((DateTime)x).ToShortDateString(); }
            else if (x is string) { p.XValue = Count + 1; p.AxisLabel = (string)x; }
            else p.XValue = Convert.ToDouble(x);
            Add(p);
            return Count - 1;
        }

        public void DataBindXY(IEnumerable xValues, params IEnumerable[] yValues)
        {
            Clear();
            // Only the first Y sequence is read and any further ones are ignored; the real
            // DataBindXY fills YValues[1], YValues[2] and so on from them.
            var ys = yValues[0].Cast<object>().ToList();
            int i = 0;
            foreach (object x in xValues) AddXY(x, Convert.ToDouble(ys[i++]));
        }

        public void DataBindXY(IEnumerable xValue, string xField, IEnumerable yValue, string yFields)
        {
            DataBindXY(Field(xValue, xField), Field(yValue, yFields));
        }

        private static IEnumerable Field(IEnumerable rows, string field)
        {
            // yFields is looked up as one property name, so a comma-separated list such as "A,B"
            // fails the lookup; the real control splits it into one field per Y value.
            foreach (object row in rows) yield return TypeDescriptor.GetProperties(row)[field].GetValue(row);
        }
    }

    public class Series
    {
        public Series() { }
        public Series(string name) { Name = name; }
        public string Name { get; set; }
        public SeriesChartType ChartType { get; set; } = SeriesChartType.Column;
        public MarkerStyle MarkerStyle { get; set; }
        public int MarkerSize { get; set; } = 5;
        public int BorderWidth { get; set; } = 1;
        public string LegendText { get; set; }
        public string ToolTip { get; set; }
        public Color Color { get; set; } = Color.Empty;
        public DataPointCollection Points { get; } = new DataPointCollection();
    }

    public class SeriesCollection : NamedCollection<Series>
    {
        public SeriesCollection() { NameOf = s => s.Name; }
        public Series Add(string name) { var s = new Series(name); Add(s); return s; }
    }

    public class LabelStyle
    {
        public int Angle { get; set; }
        public double Interval { get; set; }
        public Color ForeColor { get; set; } = Color.Black;
    }

    public class Grid
    {
        public bool Enabled { get; set; } = true;
        public int LineWidth { get; set; } = 1;
    }

    public class TickMark
    {
        public bool Enabled { get; set; } = true;
    }

    public class Axis
    {
        public double Interval { get; set; }
        public int LineWidth { get; set; } = 1;
        public string Title { get; set; }
        public Font TitleFont { get; set; }
        public double Maximum { get; set; } = double.NaN;
        public LabelStyle LabelStyle { get; set; } = new LabelStyle();
        public Grid MajorGrid { get; set; } = new Grid();
        public TickMark MinorTickMark { get; set; } = new TickMark { Enabled = false };
    }

    public class ChartArea3DStyle
    {
        public bool Enable3D { get; set; }
    }

    public class ChartArea
    {
        public ChartArea() { }
        public ChartArea(string name) { Name = name; }
        public string Name { get; set; }
        public bool Visible { get; set; } = true;
        public Color BackColor { get; set; } = Color.Empty;
        public ChartDashStyle BorderDashStyle { get; set; }
        public int BorderWidth { get; set; } = 1;
        public Axis AxisX { get; } = new Axis();
        public Axis AxisY { get; } = new Axis();
        public ChartArea3DStyle Area3DStyle { get; } = new ChartArea3DStyle();
    }

    public class ChartAreaCollection : NamedCollection<ChartArea>
    {
        public ChartAreaCollection() { NameOf = a => a.Name; }
        public ChartArea Add(string name) { var a = new ChartArea(name); Add(a); return a; }
    }

    public class Legend
    {
        public Legend() { }
        public Legend(string name) { Name = name; }
        public string Name { get; set; }
        public bool Enabled { get; set; } = true;
        public Docking Docking { get; set; } = Docking.Right;
        public StringAlignment Alignment { get; set; }
        public LegendStyle LegendStyle { get; set; }
        public LegendTableStyle TableStyle { get; set; }
    }

    public class LegendCollection : NamedCollection<Legend>
    {
        public LegendCollection() { NameOf = l => l.Name; }
        public Legend Add(string name) { var l = new Legend(name); Add(l); return l; }
    }

    public class Title
    {
        public Title() { }
        public Title(string text) { Text = text; }
        public string Name { get; set; }
        public string Text { get; set; }
        public bool Visible { get; set; } = true;
        public Font Font { get; set; }
    }

    public class TitleCollection : NamedCollection<Title>
    {
        public TitleCollection() { NameOf = t => t.Name; }
        public Title Add(string text) { var t = new Title(text); Add(t); return t; }
    }

    public abstract class Annotation
    {
        public double X { get; set; }
        public double Y { get; set; }
        public Color ForeColor { get; set; } = Color.Black;
    }

    /// <summary>Text placed at X, Y in percent of the chart's size.</summary>
    public class TextAnnotation : Annotation
    {
        public string Text { get; set; }
    }

    /// <summary>
    /// This collection has no by-name indexer and allows duplicate items, unlike the real
    /// AnnotationCollection, which is a named collection like Series and ChartAreas.
    /// </summary>
    public class AnnotationCollection : Collection<Annotation>
    {
    }

    public class BorderSkin
    {
        public BorderSkinStyle SkinStyle { get; set; }
    }
}
