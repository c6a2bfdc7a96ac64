// Stand-in for Steema TeeChart (TChart, the Chart behind it, printing and export), which no registry
// serves: written from the calls of the GUI (006) and the OpenGL library (007). A chart keeps its
// series and paints them with plain GDI+ inside its axes; no 3D.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Styles;

namespace Steema.TeeChart
{
    public delegate void PaintChartEventHandler(object sender, Graphics3D g);

    /// <summary>The OpenGL engine last attached to a chart.</summary>
    public static class TeeBase
    {
        public static IOpenGL TeeOpenGL { get; set; }
    }

    public class SeriesCollection : Collection<Series>
    {
        private readonly Chart chart;

        internal SeriesCollection(Chart c)
        {
            chart = c;
        }

        protected override void InsertItem(int index, Series item)
        {
            if (Contains(item)) return;
            item.chart = chart;
            base.InsertItem(index, item);
            chart.Invalidate();
        }
    }

    /// <summary>The chart itself, drawn by a TChart control or held by a WebChart.</summary>
    public class Chart
    {
        private readonly Control parent;
        private Graphics3D graphics3D;

        internal Chart(Control parentControl)
        {
            parent = parentControl;
            graphics3D = new Graphics3DGdiPlus(this);
            Axes = new Axes(this);
            Series = new SeriesCollection(this);
            Zoom = new Zoom(this);
        }

        public Axes Axes { get; }
        public SeriesCollection Series { get; }
        public Zoom Zoom { get; }
        public Aspect Aspect { get; } = new Aspect();
        public ChartText Header { get; } = new ChartText();
        public Legend Legend { get; } = new Legend();
        public Panel Panel { get; } = new Panel();
        public Walls Walls { get; } = new Walls();
        public Panning Panning { get; } = new Panning();
        public bool AutoRepaint { get; set; } = true;

        /// <summary>Set while an OpenGL engine (007) is attached.</summary>
        public bool iOpenGL { get; set; }

        /// <summary>The engine the chart paints through.</summary>
        public Graphics3D Graphics3D
        {
            get { return graphics3D; }
            set { graphics3D = value; Invalidate(); }
        }

        /// <summary>Raised at the start of each paint, before the axes take their ranges.</summary>
        public event PaintChartEventHandler BeforeDraw;
        public event EventHandler Scroll;

        public void Invalidate()
        {
            if (AutoRepaint && parent != null) parent.Invalidate();
        }

        internal void DoScroll()
        {
            if (Scroll != null) Scroll(parent ?? (object)this, EventArgs.Empty);
        }

        /// <summary>Paints the header, the axes and every visible series on g within bounds.</summary>
        internal void Draw(Graphics g, Rectangle bounds)
        {
            Graphics3D.InitWindow(g, bounds);
            if (BeforeDraw != null) BeforeDraw(parent ?? (object)this, Graphics3D);

            RectangleF plot = RectangleF.FromLTRB(
                bounds.Left + bounds.Width * (float)Panel.MarginLeft / 100, bounds.Top + bounds.Height * (float)Panel.MarginTop / 100,
                bounds.Right - bounds.Width * (float)Panel.MarginRight / 100, bounds.Bottom - bounds.Height * (float)Panel.MarginBottom / 100);
            string header = string.Join("\n", Header.Lines);
            if (Header.Visible && header.Length > 0)
                using (Font font = Header.Font.Make())
                using (Brush brush = new SolidBrush(Header.Font.Brush.Color))
                {
                    g.DrawString(header, font, brush, plot, new StringFormat { Alignment = StringAlignment.Center });
                    float height = g.MeasureString(header, font).Height;
                    plot = new RectangleF(plot.X, plot.Y + height, plot.Width, plot.Height - height);
                }

            Axis[] sides = Axes.Sides;
            float[] room = Array.ConvertAll(sides, a => a.Draw(g, plot, true));
            plot = RectangleF.FromLTRB(plot.Left + room[0], plot.Top + room[1], plot.Right - room[2], plot.Bottom - room[3]);
            if (plot.Width < 1 || plot.Height < 1) return;
            foreach (Axis a in sides) a.Draw(g, plot, false);

            // Only the header, axes and series are painted. Legend and Walls are never read, so no
            // legend box or walls appear in this stub, unlike TeeChart, which draws a visible
            // legend beside the plot.
            var state = g.Save();
            g.SetClip(plot);
            foreach (Series s in Series)
                if (s.Visible) s.Draw(g, Axes.Bottom.Pixel, s.GetVertAxis.Pixel, plot);
            g.Restore(state);
        }
    }

    /// <summary>The chart control of the GUI's windows.</summary>
    public class TChart : Control
    {
        public TChart()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint
                | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            Chart = new Chart(this);
            Printer = new Printer(this);
            Export = new Export(this);
        }

        public Chart Chart { get; }
        public Printer Printer { get; }
        public Export Export { get; }
        public Axes Axes { get { return Chart.Axes; } }
        public SeriesCollection Series { get { return Chart.Series; } }
        public Zoom Zoom { get { return Chart.Zoom; } }
        public Aspect Aspect { get { return Chart.Aspect; } }
        public ChartText Header { get { return Chart.Header; } }
        public Legend Legend { get { return Chart.Legend; } }
        public Panel Panel { get { return Chart.Panel; } }
        public Walls Walls { get { return Chart.Walls; } }
        public Panning Panning { get { return Chart.Panning; } }

        public bool AutoRepaint
        {
            get { return Chart.AutoRepaint; }
            set { Chart.AutoRepaint = value; }
        }

        public Series this[int index]
        {
            get { return Chart.Series[index]; }
        }

        public event PaintChartEventHandler BeforeDraw
        {
            add { Chart.BeforeDraw += value; }
            remove { Chart.BeforeDraw -= value; }
        }

        public event EventHandler Scroll
        {
            add { Chart.Scroll += value; }
            remove { Chart.Scroll -= value; }
        }

        /// <summary>
        /// TChart only paints and handles no mouse input in this stub, so Zoom.Allow and Panning
        /// have no effect. In TeeChart, dragging with the mouse zooms and scrolls the axes.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Chart.Draw(e.Graphics, ClientRectangle);
        }
    }

    public class Printer
    {
        private readonly TChart chart;

        internal Printer(TChart c)
        {
            chart = c;
        }

        public bool Landscape { get; set; }

        public void Print()
        {
            using (PrintDocument document = Document()) document.Print();
        }

        public void Preview()
        {
            using (PrintDocument document = Document())
            using (var dialog = new PrintPreviewDialog { Document = document })
                dialog.ShowDialog();
        }

        /// <summary>A document of one page, the chart filling its margins.</summary>
        private PrintDocument Document()
        {
            var document = new PrintDocument();
            document.DefaultPageSettings.Landscape = Landscape;
            document.PrintPage += (sender, e) => chart.Chart.Draw(e.Graphics, e.MarginBounds);
            return document;
        }
    }

    public class Export
    {
        internal Export(TChart c)
        {
            Image = new ImageExport(c);
        }

        public ImageExport Image { get; }
    }

    public class ImageExport
    {
        internal ImageExport(TChart c)
        {
            JPEG = new JPEGFormat(c);
        }

        public JPEGFormat JPEG { get; }
    }

    public class JPEGFormat
    {
        private readonly TChart chart;

        internal JPEGFormat(TChart c)
        {
            chart = c;
        }

        /// <summary>Puts a JPEG image of the chart, at its size on screen, on the clipboard.</summary>
        public void CopyToClipboard()
        {
            var stream = new MemoryStream();
            using (var bitmap = new Bitmap(Math.Max(chart.Width, 1), Math.Max(chart.Height, 1)))
            {
                using (Graphics g = Graphics.FromImage(bitmap))
                {
                    g.Clear(Color.White);
                    chart.Chart.Draw(g, new Rectangle(Point.Empty, bitmap.Size));
                }
                bitmap.Save(stream, ImageFormat.Jpeg);
            }
            Clipboard.SetImage(System.Drawing.Image.FromStream(stream));
        }
    }
}

namespace Steema.TeeChart.Web
{
    public class WebChart
    {
        public Chart Chart { get; } = new Chart(null);
    }
}

namespace Steema.TeeChart.Data
{
    /// <summary>
    /// Holds settings only and loads no text into Series, unlike TeeChart's TextSource, which reads
    /// series data from a text file or string.
    /// </summary>
    public class TextSource
    {
        public char DecimalSeparator { get; set; } = '.';
        public Styles.Series Series { get; set; }
    }
}
