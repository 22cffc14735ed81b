// Stand-in for Skybound.VisualStyles, a commercial theming library that can't be had here.
// Only the members NordaZo calls. Windows Forms under Mono draws its own styles, so these
// change nothing on screen: they let the program's designer code and start-up run.
using System.ComponentModel;
using System.Windows.Forms;

namespace Skybound.VisualStyles
{
    /// <summary>Designer component that would theme the controls it is told about.</summary>
    public class VisualStyleProvider : Component
    {
        public void SetVisualStyleSupport(Control control, bool value) { }
    }

    /// <summary>The theming context the application opens at start-up.</summary>
    public class VisualStyleContext
    {
        public static VisualStyleContext Create() { return new VisualStyleContext(); }
    }
}
