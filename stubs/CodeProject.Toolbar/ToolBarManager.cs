// Stand-in for the CodeProject docking-toolbar manager, which no registry serves. Only the members the
// GUI calls: the toolbars it is given are docked along the top of the host and shown there.
using System.Windows.Forms;

namespace CodeProject.toolbar
{
    public class ToolBarManager
    {
        private readonly ScrollableControl host;

        public ToolBarManager(ScrollableControl host, Form owner)
        {
            this.host = host;
        }

        public void AddControl(Control control)
        {
            if (control.Parent != host)
                host.Controls.Add(control);
            control.Dock = DockStyle.Top;
            // Docked first, so a control that fills the host (the MDI client) takes the room left below it.
            control.SendToBack();
            control.Show();
        }
    }
}
