using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace ZendeTro.InteropServices
{
	/// <summary>
	/// The user32/shell32 calls of the popup, done with managed Windows Forms calls (no Windows
	/// DLLs under Mono): colour depth from Screen, taskbar edge from Bounds against WorkingArea,
	/// show without activating.
	/// </summary>
	internal class win32
	{
		public const int SW_SHOWNOACTIVATE = 4;

		[StructLayout(LayoutKind.Sequential)]
		public struct RECT
		{
			public int left;
			public int top;
			public int right;
			public int bottom;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct APPBARDATA
		{
			public int cbSize;
			public IntPtr hWnd;
			public uint uCallbackMessage;
			public uint uedge;
			public RECT rc;
			public IntPtr lParam;
		}

		public static IntPtr GetDC(IntPtr hWnd)
		{
			return hWnd;
		}

		public static int ReleaseDC(IntPtr hWnd, IntPtr hDC)
		{
			return 1;
		}

		/// <summary>
		/// BITSPIXEL (12) and PLANES (14) of the primary screen.
		/// </summary>
		public static int GetDeviceCaps(IntPtr hdc, int nIndex)
		{
			switch (nIndex)
			{
				case 12:
					return Screen.PrimaryScreen.BitsPerPixel;
				case 14:
					return 1;
			}
			return 0;
		}

		/// <summary>
		/// ABM_GETTASKBARPOS (5): the taskbar is the strip of the primary screen outside its
		/// working area. Returns 0 when there is none.
		/// </summary>
		public static uint SHAppBarMessage(uint dwMessage, ref APPBARDATA pData)
		{
			Rectangle b = Screen.PrimaryScreen.Bounds;
			Rectangle w = Screen.PrimaryScreen.WorkingArea;
			if (dwMessage != 5 || b == w)
			{
				return 0;
			}
			Rectangle bar = b;
			if (w.Left > b.Left)
			{
				pData.uedge = 0;
				bar.Width = w.Left - b.Left;
			}
			else if (w.Top > b.Top)
			{
				pData.uedge = 1;
				bar.Height = w.Top - b.Top;
			}
			else if (w.Right < b.Right)
			{
				pData.uedge = 2;
				bar = Rectangle.FromLTRB(w.Right, b.Top, b.Right, b.Bottom);
			}
			else
			{
				pData.uedge = 3;
				bar = Rectangle.FromLTRB(b.Left, w.Bottom, b.Right, b.Bottom);
			}
			pData.rc.left = bar.Left;
			pData.rc.top = bar.Top;
			pData.rc.right = bar.Right;
			pData.rc.bottom = bar.Bottom;
			return 1;
		}

		/// <summary>
		/// Shows the control of hWnd. The popup forms answer ShowWithoutActivation with true, so
		/// they are shown without being activated.
		/// </summary>
		public static bool ShowWindow(IntPtr hWnd, int nCmdShow)
		{
			Control control = Control.FromHandle(hWnd);
			bool wasVisible = control.Visible;
			control.Visible = true;
			return wasVisible;
		}
	}
}
