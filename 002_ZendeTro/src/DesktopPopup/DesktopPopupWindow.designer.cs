using System.ComponentModel;
using System.Windows.Forms;

namespace ZendeTro.DesktopPopup 
{
    internal partial class DesktopPopupWindow 
    {
        private IContainer components;
        internal LinkLabel TextLink;
        internal ToolTip ToolTip;
    }
}
