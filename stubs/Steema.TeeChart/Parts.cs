// Stand-in for Steema TeeChart (the look-and-feel settings of Steema.TeeChart), which no registry serves:
// plain settable properties for what the GUI's designer files set; the chart draws the titles and header.
using System.Drawing;
using Steema.TeeChart.Drawing;

namespace Steema.TeeChart
{
    public enum LegendAlignments { Right, Top }
    public enum LegendStyles { Auto, Series }
    public enum ScrollModes { None, Both }

    public class Aspect
    {
        public bool View3D { get; set; } = true;
        public bool Orthogonal { get; set; } = true;
        public double ElevationFloat { get; set; } = 345;
        public double RotationFloat { get; set; } = 345;

        public int Rotation
        {
            get { return (int)RotationFloat; }
            set { RotationFloat = value; }
        }
    }

    /// <summary>A block of text: the chart's header, an axis title, the legend's title.</summary>
    public class ChartText
    {
        public string[] Lines { get; set; } = new string[0];
        public int Angle { get; set; }
        public bool Visible { get; set; } = true;
        public bool AdjustFrame { get; set; } = true;
        public Image Image { get; set; }
        public ImageMode ImageMode { get; set; }
        public ChartBrush Brush { get; } = new ChartBrush();
        public ChartFont Font { get; } = new ChartFont();
        public ChartPen Pen { get; } = new ChartPen();

        public string Caption
        {
            get { return string.Join(" ", Lines); }
            set { Lines = new[] { value }; }
        }
    }

    public class LegendSymbol
    {
        public bool Squared { get; set; }
        public Shadow Shadow { get; } = new Shadow();
    }

    public class Legend
    {
        public LegendAlignments Alignment { get; set; } = LegendAlignments.Right;
        public LegendStyles LegendStyle { get; set; }
        public bool CheckBoxes { get; set; }
        public bool Visible { get; set; } = true;
        public int TopLeftPos { get; set; }
        public int VertMargin { get; set; }
        public ChartPen Pen { get; } = new ChartPen();
        public Shadow Shadow { get; } = new Shadow();
        public LegendSymbol Symbol { get; } = new LegendSymbol();
        public ChartText Title { get; } = new ChartText();
    }

    public class Panel
    {
        public Bevel Bevel { get; } = new Bevel();
        public Bevel ImageBevel { get; } = new Bevel();
        public ChartBrush Brush { get; } = new ChartBrush();
        public Image Image { get; set; }
        public ImageMode ImageMode { get; set; }
        /// <summary>Margins round the chart, in percent of its width or height.</summary>
        public double MarginLeft { get; set; } = 3;
        public double MarginTop { get; set; } = 4;
        public double MarginRight { get; set; } = 3;
        public double MarginBottom { get; set; } = 4;
    }

    public class Wall
    {
        public bool AutoHide { get; set; }
        public bool Transparent { get; set; }
        public bool Visible { get; set; } = true;
        public ChartBrush Brush { get; } = new ChartBrush();
        public Gradient Gradient { get; } = new Gradient();
        public ChartPen Pen { get; } = new ChartPen();
    }

    public class Walls
    {
        public Wall Back { get; } = new Wall();
        public Wall Bottom { get; } = new Wall();
        public Wall Left { get; } = new Wall();
        public Wall Right { get; } = new Wall();
    }

    public class Panning
    {
        public ScrollModes Allow { get; set; } = ScrollModes.Both;
    }
}
