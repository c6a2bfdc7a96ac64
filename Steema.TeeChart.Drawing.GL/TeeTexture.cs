/*
 * Pairs a bitmap with a 480000-byte pixel buffer allocated per instance and a one-slot uint array
 * for an OpenGL texture id.
 */
using Steema.TeeChart.Styles;
using System.Drawing;
using System.Drawing.Imaging;

namespace Steema.TeeChart.Drawing.GL
{
	/// <summary>
	/// Represents a 2d texture image.
	/// </summary>
	public class TeeTexture
	{
		private static int maxSizeTexture = 480000;
		
		public Bitmap Bitmap=null;
		public byte[] Bits=new byte[maxSizeTexture];
		public uint[] GLTexture=new uint[1];
		
	}
}
