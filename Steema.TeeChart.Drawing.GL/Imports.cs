using System.Runtime.InteropServices;

namespace Steema.TeeChart.Drawing.GL
{
    /// <summary>
    /// The OpenGL entry points TeeOpenGL and GraphicsGL call. Under Mono "opengl32.dll" is mapped to
    /// libGL.so.1 by Steema.TeeChart.Drawing.GL.dll.config; with no current GL context the calls do nothing.
    /// </summary>
    internal static class Imports
    {
        private const string GL = "opengl32.dll";

        [DllImport(GL)] internal static extern void glEnable(uint cap);
        [DllImport(GL)] internal static extern void glDisable(uint cap);
        [DllImport(GL)] internal static extern void glLightfv(uint light, uint pname, float[] values);
        [DllImport(GL)] internal static extern void glLightModelfv(uint pname, float[] values);
        [DllImport(GL)] internal static extern void glMaterialf(uint face, uint pname, float value);
        [DllImport(GL)] internal static extern void glPolygonMode(uint face, uint mode);
        [DllImport(GL)] internal static extern void glShadeModel(uint mode);
        [DllImport(GL)] internal static extern void glPushMatrix();
        [DllImport(GL)] internal static extern void glPopMatrix();
        [DllImport(GL)] internal static extern void glLoadIdentity();
    }
}
