/*
 * Keeps one light's color, visibility, fixed-position flag and coordinates for the owning
 * TeeOpenGL, which reads them in SetLight whenever its canvas is initialized. Setting the color,
 * visibility or fixed flag asks the chart to repaint, and the position object shares the same
 * owner so coordinate changes repaint too.
 */
using System.Windows.Forms;
using System.Drawing;

namespace Steema.TeeChart.Drawing.GL
{
	public class GLLightSource : IGLLightsource
	{
		  private IGLPosition position;
		  private bool fixedPos;
		  private Color color;
		  private bool visible;
		  internal TeeOpenGL owner;

		  public GLLightSource(TeeOpenGL aOwner)
		  {
				owner = aOwner;
            color = Color.Gray;

				position = new GLPosition(owner);
				position.X = -100;
				position.Y = -100;
				position.Z = 100;
		  }

        /// <include file='Doc3d.xml' path='docs/interface[@name="IGLLightsource"]/FixedPosition/*' />
		  public bool FixedPosition
		  {
				get { return fixedPos; }
				// The repaint is requested on every set, even when the value is unchanged.
				set { if (value!=fixedPos) fixedPos = value; if (owner!=null && owner.chart!=null) owner.chart.Invalidate(); }
		  }

        /// <include file='Doc3d.xml' path='docs/interface[@name="IGLLightsource"]/Position/*' />
		  public IGLPosition Position
		  {
				get { return position; }
				set { if (value!=position) position=value; }
		  }

        /// <include file='Doc3d.xml' path='docs/interface[@name="IGLLightsource"]/Color/*' />
		  public Color Color
		  {
				get { return color; }
				set { if (value!=color) color = value; if (owner.Chart!=null) owner.Chart.Invalidate(); }
		  }

		  public float[] GLColor()
		  {
				// Scales each 0–255 channel by 1/255, so Gray (128,128,128) gives about 0.502 per
				// channel, with alpha always 1.
				float[] result = new float[4];
				float f = (float)(1.0/255.0);
            Color color = Color.FromArgb(Color.R, Color.G, Color.B);

				result[0] = color.R*f;
				result[1] = color.G*f;
				result[2] = color.B*f;
				result[3] = (float)(1.0);

				return result;
		  }

        /// <include file='Doc3d.xml' path='docs/interface[@name="IGLLightsource"]/Visible/*' />
		  public bool Visible
		  {
				get { return visible; }
				set { if (visible!=value) visible = value; if (owner.Chart!=null) owner.Chart.Invalidate(); }
		  }

	}
}
