/*
 * Stores a light's X, Y and Z as doubles tied to an owning TeeOpenGL. Each public setter writes
 * through the owner's SetDoubleProperty, which assigns only when the value differs, then
 * invalidates the owner's Chart so the scene redraws with the new position. Getters return the
 * stored double directly.
 */
using System.Windows.Forms;

namespace Steema.TeeChart.Drawing.GL
{
	public class GLPosition : IGLPosition
	{
		  // IGLPosition
		  private double x,y,z;
		  private TeeOpenGL owner;

		  public GLPosition(TeeOpenGL o)
		  {
				owner = o;
		  }

		  internal void SetX(double value)
		  {
				owner.SetDoubleProperty(ref x,value);
		  }

		  internal void SetY(double value)
		  {
				owner.SetDoubleProperty(ref y,value);
		  }

		  internal void SetZ(double value)
		  {
				owner.SetDoubleProperty(ref z,value);
		  }


        /// <include file='Doc3d.xml' path='docs/interface[@name="IGLPosition"]/Owner/*' />
		  public TeeOpenGL Owner
		  {
				get { return owner; }
				set { if (owner!=value) owner=value; }
		  }

		  // IGLPosition
        /// <include file='Doc3d.xml' path='docs/interface[@name="IGLPosition"]/X/*' />
        public double X
		  {
				get { return x; }
				set
				{ 
					SetX(value);
					// Owner.Chart is set only when the engine is attached through a TChart, so
					// otherwise the value is stored without a repaint.
					if (owner.Chart!=null) owner.Chart.Invalidate();
				}
		  }

        /// <include file='Doc3d.xml' path='docs/interface[@name="IGLPosition"]/Y/*' />
		  public double Y
		  {
				get { return y; }
				set
				{ 
					SetY(value);
					if (owner.Chart!=null) owner.Chart.Invalidate(); 
				}
		  }

        /// <include file='Doc3d.xml' path='docs/interface[@name="IGLPosition"]/Z/*' />
		  public double Z
		  {
				get { return z;	}
				set
				{ 
					SetZ(value); 
					if (owner.Chart!=null) owner.Chart.Invalidate();
				}
		  }
	}
}
