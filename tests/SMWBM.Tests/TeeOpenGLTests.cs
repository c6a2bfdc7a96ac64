/*
 * xUnit tests for TeeOpenGL. They check that toggling Active swaps a chart's Graphics3D between
 * GraphicsGL and Graphics3DGdiPlus, and that an Active set before any chart exists is applied once
 * one is attached. They also check that the instance registers in the static TeeBase.TeeOpenGL
 * until Dispose, and that a light's color becomes 0–1 floats.
 */
using System;
using System.Drawing;
using System.Linq;
using Steema.TeeChart;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Drawing.GL;
using Steema.TeeChart.Web;
using Xunit;

namespace SMWBM.Tests
{
    /// <summary>007: TeeOpenGL switching a chart's engine, and its lights.</summary>
    public class TeeOpenGLTests
    {
        [Fact]
        public void ActiveOnPutsGraphicsGLOnTheChartAndActiveOffPutsGdiPlusBack()
        {
            var tChart = new TChart();
            var openGL = new TeeOpenGL(tChart) { Active = true };
            Assert.IsType<GraphicsGL>(tChart.Chart.Graphics3D);
            // Switching on also clears the chart aspect's Orthogonal setting.
            Assert.False(tChart.Chart.Aspect.Orthogonal);

            openGL.Active = false;
            Assert.IsType<Graphics3DGdiPlus>(tChart.Chart.Graphics3D);
        }

        [Fact]
        public void ActiveSetBeforeAChartIsAttachedIsAppliedWhenOneIs()
        {
            var openGL = new TeeOpenGL { Active = true };
            var tChart = new TChart();
            // Active was set with no chart, so assigning Chart must apply it, set iOpenGL and
            // register this instance in TeeBase.
            openGL.Chart = tChart;

            Assert.IsType<GraphicsGL>(tChart.Chart.Graphics3D);
            Assert.True(tChart.Chart.iOpenGL);
            Assert.Same(openGL, TeeBase.TeeOpenGL);
        }

        [Fact]
        public void FontsRepaintAWebChartAndDisposeClearsTeeBaseAndTheChartsFlag()
        {
            var webChart = new WebChart();
            var openGL = new TeeOpenGL { WebChart = webChart, Active = true };
            Assert.Same(openGL, TeeBase.TeeOpenGL);

            // The fonts repaint the attached chart, which is no TChart here.
            openGL.FontOutlines = true;
            openGL.FontExtrusion = 2;
            Assert.True(((GraphicsGL)webChart.Chart.Graphics3D).FontOutlines);

            openGL.Dispose();
            // Dispose must clear the static registration and reset the chart's flag.
            Assert.Null(TeeBase.TeeOpenGL);
            Assert.False(webChart.Chart.iOpenGL);
        }

        [Fact]
        public void GLColorGivesRgbaFrom0To1()
        {
            var openGL = new TeeOpenGL();
            openGL.Light1.Color = Color.FromArgb(128, 255, 0, 51);

            // Alpha is not passed on: OpenGL gets an opaque light.
            float[] rgba = openGL.Light1.GLColor();
            // Red 255/255 gives 1, green 0 gives 0, blue 51/255 gives 0.2, and alpha is 1 whatever
            // the source alpha; rounding absorbs float error.
            Assert.Equal(new[] { 1.0, 0.0, 0.2, 1.0 }, rgba.Select(v => Math.Round(v, 4)));
        }
    }
}
