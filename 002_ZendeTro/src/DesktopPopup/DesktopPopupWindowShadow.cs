using System;
using System.Drawing;
using System.Windows.Forms;
using ZendeTro.InteropServices;

namespace ZendeTro.DesktopPopup
{
	/// <summary>
	/// The shadow behind a DesktopPopupWindow: a borderless dark form 5 px right of and below the
	/// popup, faded together with it.
	/// </summary>
	internal class DesktopPopupWindowShadow : Form
	{
		private bool topMost;

		public DesktopPopupWindowShadow(bool topMost)
		{
			this.topMost = topMost;
			this.BackColor = Color.FromArgb(64, 64, 64);
			this.FormBorderStyle = FormBorderStyle.None;
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.Manual;
		}

		protected override CreateParams CreateParams
		{
			get
			{
				CreateParams cp = base.CreateParams;
				if (topMost)
				{
					cp.ExStyle |= 0x8 | 0x80;
				}
				return cp;
			}
		}

		protected override bool ShowWithoutActivation
		{
			get { return true; }
		}

		/// <summary>
		/// The screen rectangle of the popup the shadow falls from.
		/// </summary>
		public Rectangle ShowRect
		{
			set { this.Bounds = new Rectangle(value.X + 5, value.Y + 5, value.Width, value.Height); }
		}

		public void ShowWithoutFocus()
		{
			win32.ShowWindow(Handle, win32.SW_SHOWNOACTIVATE);
		}
	}
}
