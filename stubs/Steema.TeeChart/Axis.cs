// Stand-in for Steema TeeChart (the axes and zoom of Steema.TeeChart), which no registry serves:
// ranges that follow the data or are fixed, zoom about the middle, scrolling, labels and titles.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Styles;

namespace Steema.TeeChart
{
    public class Axes
    {
        internal Axes(Chart c)
        {
            Left = new Axis(c, false, false, s => s.VertAxis != VerticalAxis.Right);
            Right = new Axis(c, false, true, s => s.VertAxis != VerticalAxis.Left);
            Top = new Axis(c, true, true, s => false);
            Bottom = new Axis(c, true, false, s => true);
            Depth = new Axis(c, false, false, s => false);
            DepthTop = new Axis(c, false, false, s => false);
        }

        public Axis Left { get; }
        public Axis Right { get; }
        public Axis Top { get; }
        public Axis Bottom { get; }
        public Axis Depth { get; }
        public Axis DepthTop { get; }
        public bool DrawBehind { get; set; }

        /// <summary>The four axes round the plot, in the order they are laid out.</summary>
        internal Axis[] Sides
        {
            get { return new[] { Left, Top, Right, Bottom }; }
        }
    }

    public class AxisLabelItem
    {
        public double Value { get; set; }
        public string Text { get; set; }
        public ChartFont Font { get; set; } = new ChartFont();
    }

    public class AxisLabelsItems : Collection<AxisLabelItem>
    {
        public AxisLabelItem Add(double value, string text)
        {
            var item = new AxisLabelItem { Value = value, Text = text };
            Add(item);
            return item;
        }
    }

    public class AxisLabels
    {
        public bool Visible { get; set; } = true;
        public ChartFont Font { get; } = new ChartFont();
        public string ValueFormat { get; set; } = "#,##0.###";
        public string DateTimeFormat { get; set; } = "dd/MM/yyyy";
        /// <summary>Space between automatic labels, in percent of a label's size.</summary>
        public int Separation { get; set; } = 10;
        /// <summary>Labels of their own; when there are any they replace the automatic ones.</summary>
        public AxisLabelsItems Items { get; } = new AxisLabelsItems();
    }

    public class Axis
    {
        private readonly Chart chart;
        private readonly bool horizontal, far;
        private readonly Func<Series, bool> shows;
        private double minimum, maximum;
        private float start, size;
        private double low, high;

        internal Axis(Chart c, bool isHorizontal, bool isFar, Func<Series, bool> showsSeries)
        {
            chart = c;
            horizontal = isHorizontal;
            far = isFar;
            shows = showsSeries;
            Visible = !isFar;
        }

        public bool AutomaticMinimum { get; set; } = true;
        public bool AutomaticMaximum { get; set; } = true;
        public ChartPen AxisPen { get; } = new ChartPen();
        public ChartPen Grid { get; } = new ChartPen { Color = Color.Gray, Style = DashStyle.Dot };
        public ChartPen Ticks { get; } = new ChartPen();
        /// <summary>
        /// TicksInner, MinorTicks, MinorTickCount, EndPosition and TickOnLabelsOnly are stored, but
        /// Draw never reads them. No minor or inner ticks appear in this stub, and the axis always
        /// spans the whole plot. TeeChart draws minor and inner ticks when they are visible and
        /// ends the axis at EndPosition percent of the plot.
        /// </summary>
        public ChartPen TicksInner { get; } = new ChartPen { Visible = false };
        public ChartPen MinorTicks { get; } = new ChartPen();
        public int MinorTickCount { get; set; }
        public double EndPosition { get; set; } = 100;
        public bool TickOnLabelsOnly { get; set; } = true;
        public bool Visible { get; set; }
        public AxisLabels Labels { get; } = new AxisLabels();
        public ChartText Title { get; } = new ChartText();

        /// <summary>Pixel position and length of the axis as last drawn.</summary>
        public int IStartPos { get; private set; }
        public int IAxisSize { get; private set; }

        public bool Automatic
        {
            get { return AutomaticMinimum && AutomaticMaximum; }
            set { AutomaticMinimum = AutomaticMaximum = value; Changed(); }
        }

        public double Minimum
        {
            get { return AutomaticMinimum ? DataRange()[0] : minimum; }
            set { minimum = value; AutomaticMinimum = false; Changed(); }
        }

        public double Maximum
        {
            get { return AutomaticMaximum ? DataRange()[1] : maximum; }
            set { maximum = value; AutomaticMaximum = false; Changed(); }
        }

        public void SetMinMax(double min, double max)
        {
            Minimum = min;
            Maximum = max;
        }

        /// <summary>Shifts the range by delta and raises the chart's Scroll event; the range may pass the data.</summary>
        public void Scroll(double delta, bool checkLimits)
        {
            // checkLimits is ignored in this stub, so the shift is always applied. In TeeChart,
            // passing true stops the scroll at the limits of the series' data.
            SetMinMax(Minimum + delta, Maximum + delta);
            if (chart != null) chart.DoScroll();
        }

        /// <summary>The axis' range settings now, as an action that puts them back.</summary>
        internal Action Keep()
        {
            bool autoMin = AutomaticMinimum, autoMax = AutomaticMaximum;
            double min = minimum, max = maximum;
            return () => { minimum = min; maximum = max; AutomaticMinimum = autoMin; AutomaticMaximum = autoMax; };
        }

        private void Changed()
        {
            if (chart != null) chart.Invalidate();
        }

        private double[] DataRange()
        {
            double min = double.MaxValue, max = double.MinValue;
            if (chart != null)
                foreach (Series s in chart.Series.Where(shows)) s.Extent(horizontal, ref min, ref max);
            return min > max ? new double[] { 0, 0 } : new[] { min, max };
        }

        /// <summary>The pixel of value v, along the axis and within the range as last laid out.</summary>
        internal float Pixel(double v)
        {
            double span = high - low;
            float part = (float)((v - low) / (span == 0 ? 1 : span) * size);
            return horizontal ? start + part : start + size - part;
        }

        private string Format(double v)
        {
            bool dates = horizontal && chart != null && chart.Series.Any(s => shows(s) && s.XValues.DateTime);
            return dates ? DateTime.FromOADate(v).ToString(Labels.DateTimeFormat) : v.ToString(Labels.ValueFormat);
        }

        /// <summary>The labels to show: the axis' own items, or round values spaced to fit length pixels.</summary>
        private IEnumerable<AxisLabelItem> LabelList(Graphics g, Font font, float length)
        {
            double min = Minimum, max = Maximum;
            if (Labels.Items.Count > 0) return Labels.Items;
            if (max <= min) return new[] { new AxisLabelItem { Value = min, Text = Format(min), Font = Labels.Font } };
            float each = (horizontal ? g.MeasureString(Format(max), font).Width : font.GetHeight(g)) * (1 + Labels.Separation / 100f);
            double raw = (max - min) / Math.Max(1, (int)(length / each)), magnitude = Math.Pow(10, Math.Floor(Math.Log10(raw)));
            double step = new[] { 1, 2, 5, 10 }.Select(m => m * magnitude).First(s => s >= raw * 0.999);
            var list = new List<AxisLabelItem>();
            for (long i = (long)Math.Ceiling(min / step); i * step <= max + step * 1e-6; i++)
                list.Add(new AxisLabelItem { Value = i * step, Text = Format(i * step), Font = Labels.Font });
            return list;
        }

        /// <summary>
        /// Lays the axis along one side of plot and, unless measuring, draws its line, ticks, grid, labels
        /// and title. Returns the room it takes outside the plot.
        /// </summary>
        internal float Draw(Graphics g, RectangleF plot, bool measure)
        {
            if (!measure)
            {
                start = horizontal ? plot.Left : plot.Top;
                size = horizontal ? plot.Width : plot.Height;
                IStartPos = (int)start;
                IAxisSize = (int)size;
                low = Minimum;
                high = Maximum;
            }
            if (!Visible) return 0;

            float outward = horizontal != far ? 1 : -1;
            float edge = horizontal ? (far ? plot.Top : plot.Bottom) : (far ? plot.Right : plot.Left);
            float tick = Ticks.Visible ? Ticks.Length : 0, room = 0;
            double min = Minimum, max = Maximum;
            var format = new StringFormat
            {
                Alignment = horizontal ? StringAlignment.Center : (outward > 0 ? StringAlignment.Near : StringAlignment.Far),
                LineAlignment = horizontal ? (outward > 0 ? StringAlignment.Near : StringAlignment.Far) : StringAlignment.Center
            };
            Func<float, float, PointF> at = (along, across) => horizontal ? new PointF(along, edge + outward * across) : new PointF(edge + outward * across, along);

            using (Font labelFont = Labels.Font.Make())
            using (Pen tickPen = Ticks.Make())
            using (Pen gridPen = Grid.Make())
                foreach (AxisLabelItem label in Labels.Visible ? LabelList(g, labelFont, horizontal ? plot.Width : plot.Height) : new AxisLabelItem[0])
                    using (Font font = label.Font.Make())
                    using (Brush brush = new SolidBrush(label.Font.Brush.Color))
                    {
                        SizeF text = g.MeasureString(label.Text, font);
                        room = Math.Max(room, horizontal ? text.Height : text.Width);
                        if (measure || label.Value < min - (max - min) * 1e-6 || label.Value > max + (max - min) * 1e-6) continue;
                        float p = Pixel(label.Value);
                        if (Grid.Visible) g.DrawLine(gridPen, at(p, 0), at(p, -(horizontal ? plot.Height : plot.Width)));
                        if (tick > 0) g.DrawLine(tickPen, at(p, 0), at(p, tick));
                        g.DrawString(label.Text, font, brush, at(p, tick + 2), format);
                    }
            room += tick + 4;

            if (!measure && AxisPen.Visible)
                using (Pen pen = AxisPen.Make())
                    g.DrawLine(pen, at(horizontal ? plot.Left : plot.Top, 0), at(horizontal ? plot.Right : plot.Bottom, 0));

            string title = string.Join("\n", Title.Lines);
            if (title.Trim().Length == 0) return room;
            using (Font font = Title.Font.Make())
            using (Brush brush = new SolidBrush(Title.Font.Brush.Color))
            {
                if (!measure)
                {
                    var state = g.Save();
                    PointF centre = at(horizontal ? plot.Left + plot.Width / 2 : plot.Top + plot.Height / 2, room);
                    g.TranslateTransform(centre.X, centre.Y);
                    if (!horizontal) g.RotateTransform(outward < 0 ? -90 : 90);
                    var titleFormat = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = horizontal && outward > 0 ? StringAlignment.Near : StringAlignment.Far };
                    g.DrawString(title, font, brush, PointF.Empty, titleFormat);
                    g.Restore(state);
                }
                return room + g.MeasureString(title, font).Height + 2;
            }
        }
    }

    public class Zoom
    {
        private readonly Chart chart;
        private List<Action> undo;

        internal Zoom(Chart c)
        {
            chart = c;
        }

        public bool Allow { get; set; } = true;
        /// <summary>
        /// Animated and AnimatedSteps are stored, but ZoomPercent sets the new ranges in one step.
        /// With Animated on, TeeChart zooms through AnimatedSteps frames.
        /// </summary>
        public bool Animated { get; set; }
        public int AnimatedSteps { get; set; }

        /// <summary>Narrows (over 100) or widens (under 100) every axis' range about its middle.</summary>
        public void ZoomPercent(double percent)
        {
            if (undo == null) undo = chart.Axes.Sides.Select(a => a.Keep()).ToList();
            foreach (Axis a in chart.Axes.Sides)
            {
                double middle = (a.Minimum + a.Maximum) / 2, half = (a.Maximum - a.Minimum) / 2 * 100 / percent;
                a.SetMinMax(middle - half, middle + half);
            }
        }

        /// <summary>Puts the ranges back as they were before the first zoom.</summary>
        public void Undo()
        {
            if (undo == null) return;
            undo.ForEach(restore => restore());
            undo = null;
            chart.Invalidate();
        }
    }
}
