using System;
using System.ComponentModel;
using System.Drawing;

using Steema.TeeChart;
using Steema.TeeChart.Web;
using Steema.TeeChart.Styles;

namespace Steema.TeeChart.Drawing.GL
{
    /// <summary>
    /// <see cref="TeeOpenGL"/> is a 3D rendering engine using OpenGL 
    /// </summary>
    [ToolboxBitmap(typeof(TeeOpenGL),"Images.TeeOpenGL.bmp")]
    public class TeeOpenGL : Component,IOpenGL
    {
        private const uint GL_LIGHT0 = 0x4000;
        private const uint GL_LIGHT1 = 0x4001;
        private const uint GL_LIGHT2 = 0x4002;

        private bool active;
        private IGLLightsource light0;
        private IGLLightsource light1;
        private IGLLightsource light2;

        private bool fontOutlines;
        int fontExtrusion;
        SurfaceStyle csStyle;
        double shininess;

        internal Chart chart;
        private TChart tChart;
        GraphicsGL graphicsGL;
        
        int ambientLight = 8;
        WebChart webChart;

        /// <summary>
        /// Creates a new instance of TeeOpenGL class.
        /// </summary>
        public TeeOpenGL()
        {
            // All three lights exist from construction so CanvasInit can always configure
            // GL_LIGHT0..2; only light0 is switched on by default.
            light0 = new GLLightSource(this);
            light1 = new GLLightSource(this);
            light2 = new GLLightSource(this);

            light0.Visible = true;
                
            ambientLight = 8;
            shininess = 0.5;
        }

        /// <summary>
        /// Creates a new instance of <see cref="TeeOpenGL"/> class attached to the <see cref="Chart"/> "tc" argument.
        /// </summary>
        public TeeOpenGL(TChart tc) : this(tc.Chart)
        {
            tChart=tc;
        }

        /// <summary>
        /// Creates a new instance of <see cref="TeeOpenGL"/> class attached to the <see cref="Chart"/> "c" argument.
        /// </summary>
        public TeeOpenGL(Chart c) : this()
        {
            chart = c;
        }

        /// <summary>
        /// Enables or disables the drawing in OpenGL mode. 
        /// </summary>
        private bool Activate()
        {
            // Returns false without doing anything when no chart is attached; Active is then
            // applied later through SetChart.
            if (chart!=null)
            {
                if (active)
                {
                    // The GraphicsGL instance is created once and reused across deactivate and
                    // reactivate, so its settings persist.
                    if (graphicsGL==null) graphicsGL = new GraphicsGL(chart,this);
                    chart.Graphics3D = graphicsGL;
                    // The OpenGL path requires a perspective view, so orthogonal mode is forced
                    // off.
                    chart.Aspect.Orthogonal = false;
                }
                else
                {
                    chart.Graphics3D = new Graphics3DGdiPlus(chart);
                    chart.Invalidate();
                }

                // Self-assignment re-runs the Rotation setter so the chart recomputes its view for
                // the new Graphics3D.
                chart.Aspect.Rotation = chart.Aspect.Rotation;
                return true;
            }
            else return false;
        }

        /// <summary>
        /// Specifies whether the current chart (or charts in the series) are painted with the OpenGL graphics engine.
        /// </summary>
        [System.ComponentModel.DefaultValue(false)]
        public bool Active
        { 
            get { return active; } 
            set 
            { 
                // Activate runs only on an actual change, so reassigning the same value does not
                // swap the graphics engine.
                if (active!=value)
                {
                    active = value;
                    Activate();
                }
            }
        }

        /// <summary>
        /// Specifies to which Chart instance this OpenGL 3D engine is attached.
        /// </summary>
        [System.ComponentModel.DefaultValue(null)]
        public TChart Chart
        {
            get{return tChart;}
            set
            {
                tChart=value;
				if (tChart!=null)
					SetChart(tChart.Chart);
				else
					SetChart(null);
            }
        }
	
        [System.ComponentModel.DefaultValue(null)]
        public WebChart WebChart
        {
            get{return webChart;}
            set
            {
                webChart=value;
				if (webChart!=null)
					SetChart(webChart.Chart);
				else
					SetChart(null);
            }
        }

        /// <summary>
        /// Creates a new instance of TeeOpenGL class attached to the <see cref="Chart"/> "wc" argument.
        /// </summary>
        public TeeOpenGL(WebChart wc) : this(wc.Chart)
        {
            webChart=wc;
        }


		/// <summary>
		/// Performs cleanup.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Cleanup clears the global TeeBase reference and the chart flag before the base
			// disposal, which runs even if these steps throw.
			try
			{
				TeeBase.TeeOpenGL=null;
				
				if (chart!=null)
				{
					chart.iOpenGL=false;
					chart.Invalidate();
					chart=null;
				}
			}
			finally
			{
				base.Dispose (disposing);
			}
		}

		
		/// <summary>
		/// Sets this OpenGL engine instance to a specific chart.
		/// </summary>
		public void SetChart(Chart c) 
		{
			// Passing null also drops graphicsGL, so later property sets skip the GL calls until a
			// chart is set again.
			chart = c;

			if (chart==null)
				graphicsGL=null;
			else
			{
				chart.iOpenGL=true;
				// Registers this instance globally; only the last chart set this way is referenced
				// by TeeBase.
				TeeBase.TeeOpenGL=this;
				
				Activate();
                // Rebinds a reused GraphicsGL to the new chart, since it may have been created for
                // an earlier one.
                if (graphicsGL != null) graphicsGL.Chart = c;
			}
		}
		
		/// <summary>
		/// Specifies how to paint each point tessellated facet.
		/// </summary>
		[System.ComponentModel.DefaultValue(SurfaceStyle.Filled)]
		public SurfaceStyle DrawStyle
		{
			get { return csStyle; }
			set
			{
				if (value!=csStyle)
				{
                    csStyle = value;
				}

				// Reapplied even when the value is unchanged, so the GL state always matches
				// csStyle.
				if (graphicsGL!=null) graphicsGL.SetDrawStyle(csStyle);
                if (Chart!=null) Chart.Invalidate();
			}
		}
		  
		internal void SetDoubleProperty(ref double variable, double value)
		{
			if (variable != value) variable = value;
		}
		
		/// <summary>
		/// Run when the canvas is initialised; the order is ambient light, then the three lights,
		/// then shininess. graphicsGL must already exist.
		/// </summary>
		internal void CanvasInit(Object sender, Graphics3D g)
		{
			// initialize ambient light

			graphicsGL.InitAmbientLight(ambientLight);

            SetLight(light0, GL_LIGHT0);
            SetLight(light1, GL_LIGHT1);
            SetLight(light2, GL_LIGHT2);

			graphicsGL.SetShininess(shininess);
		}
		
        /// <summary>
        /// Turns on or off the best quality 3D shading.
        /// </summary>
        [System.ComponentModel.DefaultValue(false)]
		public bool ShadeQuality
		{
			// Reads false and ignores writes until graphicsGL exists, so a value set before
			// activation is not kept.
			get { return (graphicsGL!=null) && graphicsGL.shadeQuality; } 
			set 
			{ 
				if ((graphicsGL!=null) && (value!=graphicsGL.shadeQuality))
					graphicsGL.shadeQuality=value;

				if (chart!=null) chart.Invalidate();
			}
		}
		
		/// <summary>
		/// Sets or gets the surface face texture shininess value.
		/// </summary>
        [System.ComponentModel.DefaultValue(0.5)]
		public double Shininess 
		{
			get { return shininess; } 
			set 
			{ 
				// The field is updated even without graphicsGL, so the value is applied later by
				// CanvasInit.
				if ((graphicsGL != null) && value!=shininess) graphicsGL.SetShininess(value);
                shininess = value; 
			}
		}

	    /// <summary>
	    /// Specifies OpenGL built-in 3d fonts.
	    /// </summary>
        [System.ComponentModel.DefaultValue(false)]
		public bool FontOutlines 
		{
			get { return fontOutlines; }
			set
			{
				fontOutlines = value;
				
                // Uses || here, unlike FontExtrusion's &&; cached fonts are deleted so they are
                // rebuilt with the new outline setting.
                if (this.Active || chart!=null)
					if (graphicsGL!=null)
					{
                        graphicsGL.FontOutlines = value;
						graphicsGL.DeleteFonts();
						chart.Invalidate();
					}
			}
		}

	    /// <summary>
	    /// Specifies OpenGL built-in 3d fonts.
	    /// </summary>
        [System.ComponentModel.DefaultValue(0)]
		public int FontExtrusion 
		{
			get { return fontExtrusion; }
			set
			{
				fontExtrusion = value;
				
				// graphicsGL is used without a null check; this relies on an active attached chart
				// having created it.
				if (this.Active && chart!=null)
				{
					graphicsGL.fontExtrusion = value;
					graphicsGL.DeleteFonts();
					chart.Invalidate();
				}
			}
		}

		// Lightning 3D
        private void SetLight(IGLLightsource aLight, uint num)
		{
			if (aLight.Visible)
			{
				// A fixed light is positioned with rotation disabled so it stays in place while
				// the chart rotates; rotation is then turned back on.
				if (aLight.FixedPosition) graphicsGL.DisableRotation();

				graphicsGL.InitLight(num,aLight.GLColor(),
					aLight.Position.X,
					aLight.Position.Y,
					aLight.Position.Z);

				if (aLight.FixedPosition) graphicsGL.EnableRotation();
			}
			else Imports.glDisable(num);
		}
		
        /// <summary>
        /// Controls the amount of ambient light to use while lightning the scene. Values range from 0 (darkest) to 127 (brightest).
        /// </summary>
        [System.ComponentModel.DefaultValue(8)]
		public int AmbientLight
		{
			get { return ambientLight; }
			set
			{ 
				// Takes effect only at the next CanvasInit; no repaint is requested here. The
				// value range is not enforced.
				if (value!=ambientLight) ambientLight=value;
			}
		}

		#region IOpenGL2
        /// <include file='Doc3d.xml' path='docs/class[@name="TeeOpenGL"]/Light0/*' />
		[Browsable(false)]
		public IGLLightsource Light0
		{
			get { return light0; }
		}
		
        /// <include file='Doc3d.xml' path='docs/class[@name="TeeOpenGL"]/Light1/*' />
		[Browsable(false)]
		public IGLLightsource Light1
		{
			get{ return light1; }
		}
		
        /// <include file='Doc3d.xml' path='docs/class[@name="TeeOpenGL"]/Light2/*' />
		[Browsable(false)]
		public IGLLightsource Light2
		{
			get { return light2; }
		}

        #endregion
	}
}
