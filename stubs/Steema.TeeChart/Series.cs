// Stand-in for Steema TeeChart (Steema.TeeChart.Styles), which no registry serves: the series the GUI
// plots (FastLine, Points, Bar, Volume), kept as value lists and drawn with GDI+ inside the chart's axes.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using Steema.TeeChart.Drawing;

namespace Steema.TeeChart.Styles
{
    public enum ArrowHeadStyles { None }
    public enum PointerStyles { Rectangle, Diamond }
    public enum MultiBars { None, SelfStack }
    public enum BarStyles { Rectangle }
    public enum VerticalAxis { Left, Right, Both }
    public enum ValueListOrder { None, Ascending }
    public enum SurfaceStyle { Filled = 0 }

    public class ValueList
    {
        internal readonly List<double> Values = new List<double>();

        public double this[int index]
        {
            get { return Values[index]; }
        }

        public int Count
        {
            get { return Values.Count; }
        }

        public string DataMember { get; set; }
        public bool DateTime { get; set; }
        public ValueListOrder Order { get; set; }
    }

    public class SeriesPointer
    {
        public ChartBrush Brush { get; } = new ChartBrush();
        public ChartPen Pen { get; } = new ChartPen();
        public bool Dark3D { get; set; }
        public bool Draw3D { get; set; }
        public PointerStyles Style { get; set; }
        public bool Visible { get; set; } = true;
    }

    public class Callout : SeriesPointer
    {
        public ArrowHeadStyles ArrowHead { get; set; }
        public int ArrowHeadSize { get; set; }
        public int Distance { get; set; }
        public int Length { get; set; }
    }

    public class SeriesMarks
    {
        public Callout Callout { get; } = new Callout();
        public Shadow Shadow { get; } = new Shadow();
        public LegendSymbol Symbol { get; } = new LegendSymbol();
        public bool Visible { get; set; }
    }

    public abstract class Series
    {
        internal Chart chart;
        private Axis ownVertAxis;
        protected readonly List<Color> colors = new List<Color>();

        public ValueList XValues { get; } = new ValueList();
        public ValueList YValues { get; } = new ValueList();
        public SeriesMarks Marks { get; } = new SeriesMarks();
        public string Title { get; set; }
        public bool ShowInLegend { get; set; } = true;
        public bool Visible { get; set; } = true;
        public VerticalAxis VertAxis { get; set; }

        public int Add(double x, double y)
        {
            return Add(x, y, Color.Empty);
        }

        public int Add(DateTime x, double y)
        {
            XValues.DateTime = true;
            return Add(x.ToOADate(), y, Color.Empty);
        }

        public int Add(double x, double y, Color color)
        {
            XValues.Values.Add(x);
            YValues.Values.Add(y);
            colors.Add(color);
            if (chart != null) chart.Invalidate();
            return XValues.Count - 1;
        }

        public void Clear()
        {
            XValues.Values.Clear();
            YValues.Values.Clear();
            colors.Clear();
            if (chart != null) chart.Invalidate();
        }

        /// <summary>The axis the series' values are drawn against (the left one for Both).</summary>
        public Axis GetVertAxis
        {
            get
            {
                if (chart != null) return VertAxis == VerticalAxis.Right ? chart.Axes.Right : chart.Axes.Left;
                return ownVertAxis ?? (ownVertAxis = new Axis(null, false, false, s => false));
            }
        }

        /// <summary>The least and greatest value the series needs its horizontal or vertical axis to show.</summary>
        internal virtual void Extent(bool horizontal, ref double min, ref double max)
        {
            foreach (double v in (horizontal ? XValues : YValues).Values)
            {
                min = Math.Min(min, v);
                max = Math.Max(max, v);
            }
        }

        internal abstract void Draw(Graphics g, Func<double, float> px, Func<double, float> py, RectangleF plot);

        protected PointF[] Pixels(Func<double, float> px, Func<double, float> py)
        {
            return XValues.Values.Select((x, i) => new PointF(px(x), py(YValues.Values[i]))).ToArray();
        }
    }

    public class FastLine : Series
    {
        public ChartPen LinePen { get; } = new ChartPen();

        internal override void Draw(Graphics g, Func<double, float> px, Func<double, float> py, RectangleF plot)
        {
            if (XValues.Count < 2 || !LinePen.Visible) return;
            using (Pen pen = LinePen.Make()) g.DrawLines(pen, Pixels(px, py));
        }
    }

    public class Points : FastLine
    {
        public SeriesPointer Pointer { get; } = new SeriesPointer();

        internal override void Draw(Graphics g, Func<double, float> px, Func<double, float> py, RectangleF plot)
        {
            if (!Pointer.Visible) return;
            using (Brush brush = new SolidBrush(Pointer.Brush.Color))
            using (Pen pen = Pointer.Pen.Make())
                foreach (PointF p in Pixels(px, py))
                {
                    PointF[] shape = Pointer.Style == PointerStyles.Diamond
                        ? new[] { new PointF(p.X, p.Y - 4), new PointF(p.X + 4, p.Y), new PointF(p.X, p.Y + 4), new PointF(p.X - 4, p.Y) }
                        : new[] { new PointF(p.X - 3, p.Y - 3), new PointF(p.X + 3, p.Y - 3), new PointF(p.X + 3, p.Y + 3), new PointF(p.X - 3, p.Y + 3) };
                    g.FillPolygon(brush, shape);
                    g.DrawPolygon(pen, shape);
                }
        }
    }

    public class Volume : FastLine
    {
        public ChartBrush Brush { get; } = new ChartBrush();
        public SeriesPointer Pointer { get; } = new SeriesPointer();
        public bool ClickableLine { get; set; } = true;

        internal override void Extent(bool horizontal, ref double min, ref double max)
        {
            base.Extent(horizontal, ref min, ref max);
            if (!horizontal) min = Math.Min(min, 0);
        }

        /// <summary>A vertical line from zero (or the axis' foot) up to each value.</summary>
        internal override void Draw(Graphics g, Func<double, float> px, Func<double, float> py, RectangleF plot)
        {
            float zero = Math.Min(py(0), plot.Bottom);
            using (Pen pen = LinePen.Make())
                foreach (PointF p in Pixels(px, py)) g.DrawLine(pen, p.X, zero, p.X, p.Y);
        }
    }

    public class Bar : Series
    {
        public ChartBrush Brush { get; } = new ChartBrush { Color = Color.Red };
        public ChartPen Pen { get; } = new ChartPen();
        public MultiBars MultiBar { get; set; }
        public BarStyles BarStyle { get; set; }
        public int CustomBarWidth { get; set; }
        public bool SideMargins { get; set; } = true;

        /// <summary>Bars stand on zero; SelfStack piles all the values into one column.</summary>
        internal override void Extent(bool horizontal, ref double min, ref double max)
        {
            if (horizontal && MultiBar != MultiBars.SelfStack)
            {
                base.Extent(true, ref min, ref max);
                if (XValues.Count > 0 && SideMargins) { min -= 0.5; max += 0.5; }
            }
            else if (!horizontal)
            {
                base.Extent(false, ref min, ref max);
                min = Math.Min(min, 0);
                if (MultiBar == MultiBars.SelfStack) max = Math.Max(max, YValues.Values.Sum());
            }
        }

        internal override void Draw(Graphics g, Func<double, float> px, Func<double, float> py, RectangleF plot)
        {
            int n = Math.Max(XValues.Count, 1);
            bool stack = MultiBar == MultiBars.SelfStack;
            float width = CustomBarWidth > 0 ? CustomBarWidth : plot.Width / (stack ? 1 : 2 * n);
            width = Math.Min(width, plot.Width);
            double bottom = 0;
            using (Pen pen = Pen.Make())
                for (int i = 0; i < XValues.Count; i++)
                {
                    double y0 = stack ? bottom : 0, y1 = y0 + YValues[i];
                    bottom = y1;
                    float x = stack ? plot.Left + plot.Width / 2 : px(XValues[i]);
                    var r = RectangleF.FromLTRB(x - width / 2, Math.Min(py(y0), py(y1)), x + width / 2, Math.Max(py(y0), py(y1)));
                    using (Brush brush = new SolidBrush(colors[i].IsEmpty ? Brush.Color : colors[i])) g.FillRectangle(brush, r);
                    if (Pen.Visible) g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
                }
        }
    }
}
