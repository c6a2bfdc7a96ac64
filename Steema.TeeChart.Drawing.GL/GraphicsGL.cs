using System.Drawing;

using Steema.TeeChart.Styles;

namespace Steema.TeeChart.Drawing.GL
{
    /// <summary>
    /// The OpenGL engine TeeOpenGL puts on a chart. A stand-in, not a rebuilt OpenGL renderer: at the start
    /// of each paint it sets the GL state through Imports (shading, then CanvasInit's lights and shininess),
    /// then the chart draws as with the GDI+ engine, so a chart with OpenGL on still shows its series.
    /// </summary>
    public class GraphicsGL : Graphics3D
    {
        private const uint GL_LIGHTING = 0x0B50;
        private const uint GL_LIGHT_MODEL_AMBIENT = 0x0B53;
        private const uint GL_DIFFUSE = 0x1201;
        private const uint GL_POSITION = 0x1203;
        private const uint GL_FRONT_AND_BACK = 0x0408;
        private const uint GL_SHININESS = 0x1601;
        private const uint GL_FILL = 0x1B02;
        private const uint GL_FLAT = 0x1D00;
        private const uint GL_SMOOTH = 0x1D01;

        private readonly TeeOpenGL owner;
        internal bool shadeQuality;
        internal int fontExtrusion;

        public GraphicsGL(Chart c, TeeOpenGL aOwner) : base(c)
        {
            owner = aOwner;
        }

        public bool FontOutlines { get; set; }

        public override void InitWindow(Graphics g, Rectangle bounds)
        {
            base.InitWindow(g, bounds);
            Imports.glShadeModel(shadeQuality ? GL_SMOOTH : GL_FLAT);
            owner.CanvasInit(this, this);
        }

        /// <summary>No GL font lists are built here, so there are none to delete.</summary>
        public void DeleteFonts()
        {
        }

        /// <summary>Ambient light from 0 (darkest) to 127 (brightest).</summary>
        public void InitAmbientLight(int value)
        {
            float f = value / 127f;
            Imports.glEnable(GL_LIGHTING);
            Imports.glLightModelfv(GL_LIGHT_MODEL_AMBIENT, new[] { f, f, f, 1 });
        }

        public void InitLight(uint light, float[] rgba, double x, double y, double z)
        {
            Imports.glEnable(light);
            Imports.glLightfv(light, GL_DIFFUSE, rgba);
            Imports.glLightfv(light, GL_POSITION, new[] { (float)x, (float)y, (float)z, 1 });
        }

        /// <summary>A light placed between DisableRotation and EnableRotation stays put while the chart rotates.</summary>
        public void DisableRotation()
        {
            Imports.glPushMatrix();
            Imports.glLoadIdentity();
        }

        public void EnableRotation()
        {
            Imports.glPopMatrix();
        }

        /// <summary>Shininess from 0 to 1, sent as GL's specular exponent from 0 to 128.</summary>
        public void SetShininess(double value)
        {
            Imports.glMaterialf(GL_FRONT_AND_BACK, GL_SHININESS, (float)(value * 128));
        }

        /// <summary>Filled is the only SurfaceStyle here.</summary>
        public void SetDrawStyle(SurfaceStyle style)
        {
            Imports.glPolygonMode(GL_FRONT_AND_BACK, GL_FILL);
        }
    }
}
