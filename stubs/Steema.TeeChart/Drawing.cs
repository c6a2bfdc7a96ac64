// Stand-in for Steema TeeChart (Steema.TeeChart.Drawing), which no registry serves: the chart's
// rendering engines and the pen, brush and font settings, written from the GUI's and 007's calls.
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Steema.TeeChart.Drawing
{
    public enum ImageMode { Normal, Stretch }
    public enum BevelStyles { None, Raised }

    /// <summary>
    /// A chart's rendering engine: the chart paints through it, on the GDI+ surface it was given.
    /// </summary>
    public class Graphics3D
    {
        public Graphics3D(Chart c)
        {
            Chart = c;
        }

        public Chart Chart { get; set; }

        /// <summary>The surface of the paint under way.</summary>
        public Graphics Graphics { get; private set; }

        /// <summary>Starts a paint of the chart on g within bounds; an engine sets itself up here.</summary>
        public virtual void InitWindow(Graphics g, Rectangle bounds)
        {
            Graphics = g;
            g.SmoothingMode = SmoothingMode.AntiAlias;
        }
    }

    public class Graphics3DGdiPlus : Graphics3D
    {
        public Graphics3DGdiPlus(Chart c) : base(c)
        {
        }
    }

    /// <summary>Any line the chart draws (axis, ticks, grid, series lines); Length and ZPosition for ticks and grids.</summary>
    public class ChartPen
    {
        public Color Color { get; set; } = Color.Black;
        public bool Visible { get; set; } = true;
        public int Width { get; set; } = 1;
        public DashStyle Style { get; set; } = DashStyle.Solid;
        public int Transparency { get; set; }
        public int Length { get; set; } = 4;
        public double ZPosition { get; set; }

        internal Pen Make()
        {
            return new Pen(Color.FromArgb(Color.A * (100 - Transparency) / 100, Color), Width) { DashStyle = Style };
        }
    }

    public class ChartBrush
    {
        public Color Color { get; set; } = Color.White;
        public Image Image { get; set; }
        public ImageMode ImageMode { get; set; }
        public bool Solid { get; set; } = true;
    }

    public class ChartFont
    {
        public string Name { get; set; } = "Arial";
        public float SizeFloat { get; set; } = 8;
        public bool Bold { get; set; }
        public ChartBrush Brush { get; } = new ChartBrush { Color = Color.Black };

        public int Size
        {
            get { return (int)SizeFloat; }
            set { SizeFloat = value; }
        }

        internal Font Make()
        {
            return new Font(Name, SizeFloat, Bold ? FontStyle.Bold : FontStyle.Regular);
        }
    }

    public class Gradient
    {
        public Color StartColor { get; set; }
        public Color EndColor { get; set; }
    }

    public class Bevel
    {
        public BevelStyles Outer { get; set; }
        public int Width { get; set; }
    }

    public class Shadow
    {
        public bool Visible { get; set; }
    }

    /// <summary>The 3D engine attached to charts (007); TeeBase.TeeOpenGL holds the last one attached.</summary>
    public interface IOpenGL
    {
    }

    public interface IGLPosition
    {
        double X { get; set; }
        double Y { get; set; }
        double Z { get; set; }
    }

    public interface IGLLightsource
    {
        bool Visible { get; set; }
        bool FixedPosition { get; set; }
        IGLPosition Position { get; set; }
        Color Color { get; set; }
        float[] GLColor();
    }
}
