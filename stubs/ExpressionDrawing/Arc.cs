// Stand-in for the Blend SDK's Arc shape (xmlns http://schemas.microsoft.com/expression/2010/drawing), which is not
// served: a ring segment from StartAngle to EndAngle (degrees, clockwise from 12 o'clock), ArcThickness wide, in
// pixels or as a fraction of the radius (ArcThicknessUnit). Only the members Cola_DMS's MainWindow.xaml sets.
using System;
using System.Windows;
using System.Windows.Markup;
using System.Windows.Media;
using System.Windows.Shapes;

[assembly: XmlnsDefinition("http://schemas.microsoft.com/expression/2010/drawing", "Microsoft.Expression.Shapes")]

namespace Microsoft.Expression.Shapes
{
    public enum UnitType { Pixel, Percent }

    public sealed class Arc : Shape
    {
        public static readonly DependencyProperty StartAngleProperty = Register("StartAngle", 0.0);
        public static readonly DependencyProperty EndAngleProperty = Register("EndAngle", 90.0);
        public static readonly DependencyProperty ArcThicknessProperty = Register("ArcThickness", 0.0);
        public static readonly DependencyProperty ArcThicknessUnitProperty = Register("ArcThicknessUnit", UnitType.Pixel);

        static DependencyProperty Register(string name, object def)
        {
            return DependencyProperty.Register(name, def.GetType(), typeof(Arc),
                new FrameworkPropertyMetadata(def, FrameworkPropertyMetadataOptions.AffectsRender));
        }

        public double StartAngle { get { return (double)GetValue(StartAngleProperty); } set { SetValue(StartAngleProperty, value); } }
        public double EndAngle { get { return (double)GetValue(EndAngleProperty); } set { SetValue(EndAngleProperty, value); } }
        public double ArcThickness { get { return (double)GetValue(ArcThicknessProperty); } set { SetValue(ArcThicknessProperty, value); } }
        public UnitType ArcThicknessUnit { get { return (UnitType)GetValue(ArcThicknessUnitProperty); } set { SetValue(ArcThicknessUnitProperty, value); } }

        protected override Geometry DefiningGeometry
        {
            get
            {
                double w = double.IsNaN(Width) ? ActualWidth : Width, h = double.IsNaN(Height) ? ActualHeight : Height;
                double rx = w / 2, ry = h / 2;
                double t = ArcThicknessUnit == UnitType.Pixel ? ArcThickness : ArcThickness * Math.Min(rx, ry);
                double sweep = EndAngle - StartAngle;
                if (rx <= 0 || ry <= 0 || sweep == 0) return Geometry.Empty;
                Func<double, double, double, Point> at = (a, px, py) =>
                    new Point(rx + px * Math.Sin(a * Math.PI / 180), ry - py * Math.Cos(a * Math.PI / 180));
                // With a sweep of 360 the start and end points are the same, and WPF drops an
                // ArcSegment whose endpoints coincide, so a full ring draws nothing here; the
                // Blend Arc draws a full ring.
                bool large = Math.Abs(sweep) > 180;
                var fig = new PathFigure { StartPoint = at(StartAngle, rx, ry), IsClosed = true };
                fig.Segments.Add(new ArcSegment(at(EndAngle, rx, ry), new Size(rx, ry), 0, large, SweepDirection.Clockwise, true));
                double irx = Math.Max(rx - t, 0), iry = Math.Max(ry - t, 0);
                fig.Segments.Add(new LineSegment(at(EndAngle, irx, iry), true));
                fig.Segments.Add(new ArcSegment(at(StartAngle, irx, iry), new Size(irx, iry), 0, large, SweepDirection.Counterclockwise, true));
                return new PathGeometry(new[] { fig });
            }
        }
    }
}
