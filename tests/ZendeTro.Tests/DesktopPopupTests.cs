/*
 * Runs the popup end to end on a real display. Each test builds an alert with NewAlert and runs on
 * its own STA thread through RunSta. While it waits for a condition it pumps Windows Forms
 * messages with PumpUntil, because the forms belong to that thread. The first test checks where
 * the window appears and that it hides again after its delay. The second moves and clicks the
 * mouse with the external xdotool program from a background thread to open the menu and pick its
 * second item, and it expects MenuItemClick to report index 1.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using Xunit;
using ZendeTro.DesktopPopup;

namespace ZendeTro.Tests
{
	public class DesktopPopupTests
	{
		// The DesktopPopup as frmMain.3.vb sets it up and cAlert.ShowAlert configures it.
		private static DesktopPopup.DesktopPopup NewAlert(string text)
		{
			DesktopPopup.DesktopPopup p = new DesktopPopup.DesktopPopup();
			p.BackgroundGradientColors.Color1 = Color.FromArgb(214, 231, 252);
			p.BackgroundGradientColors.Color2 = Color.FromArgb(168, 198, 238);
			p.BorderColor = Color.FromArgb(0, 0, 128);
			p.CanBeMoved = false;
			p.CustomButton1Options.ImageIndex = -1;
			p.CustomButton1Options.ToolTip = "";
			p.CustomButton2Options.ImageIndex = -1;
			p.CustomButton2Options.ToolTip = "";
			p.Font = new Font("Microsoft Sans Serif", 8.25f);
			p.ForeColor = SystemColors.WindowText;
			p.HighlightColor = Color.FromArgb(255, 238, 194);
			p.Icon = SystemIcons.Information;
			p.Image = null;
			p.ImageList = null;
			p.Opacity = 0.93;
			p.PopupLocation = new Point(411, 380);
			p.PopupSize = new Size(330, 85);
			p.SelectColor = Color.FromArgb(254, 128, 62);
			p.SizeGripGradientColors.Color1 = Color.FromArgb(89, 135, 214);
			p.SizeGripGradientColors.Color2 = Color.FromArgb(14, 66, 156);
			p.TextAlign = ContentAlignment.MiddleLeft;
			p.TextBehavior = TextBehavior.OpaqueBackground;
			// cAlert.ShowAlert(text, alertRed, 3000)
			p.Text = text;
			p.Delay = 3;
			p.PopupLocation = new Point(SystemInformation.WorkingArea.Width - p.PopupSize.Width - 10, SystemInformation.WorkingArea.Height - p.PopupSize.Height - 10);
			p.Position = Position.BottomRight;
			p.ColorScheme = ColorScheme.Red;
			return p;
		}

		private static void RunSta(ThreadStart body)
		{
			Exception error = null;
			// Exceptions, failed assertions among them, are caught on the STA thread and rethrown
			// on the test thread after Join. Left unhandled on a separate thread, an exception
			// would not fail the test; it would end the process.
			Thread t = new Thread(delegate () { try { body(); } catch (Exception e) { error = e; } });
			t.SetApartmentState(ApartmentState.STA);
			t.Start();
			t.Join();
			if (error != null) throw new Exception("on the STA thread", error);
		}

		/// <summary>
		/// Pumping is needed because the calling thread owns the forms. Done is checked once more
		/// after the loop, so a condition that turns true during the last sleep still counts as
		/// success.
		/// </summary>
		private static bool PumpUntil(Func<bool> done, int ms)
		{
			Stopwatch sw = Stopwatch.StartNew();
			while (!done() && sw.ElapsedMilliseconds < ms)
			{
				Application.DoEvents();
				Thread.Sleep(20);
			}
			return done();
		}

		private static Form PopupWindow()
		{
			foreach (Form f in Application.OpenForms)
				if (f.GetType().Name == "DesktopPopupWindow" && f.Visible) return f;
			return null;
		}

		private static void Xdotool(string args)
		{
			Process.Start(new ProcessStartInfo("xdotool", args) { UseShellExecute = false }).WaitForExit();
		}

		[Fact]
		public void AlertShowsAtBottomRightAndHidesAfterDelay()
		{
			RunSta(delegate
			{
				DesktopPopup.DesktopPopup p = NewAlert("Auction ending");
				p.Show();
				Assert.True(PumpUntil(() => p.Visible, 2000), "popup not shown");
				Form w = PopupWindow();
				Rectangle wa = SystemInformation.WorkingArea;
				// The expected bounds sit flush against the working area's right and bottom edges,
				// not 10 px in as the PopupLocation set in NewAlert would put them. So the test
				// expects Position.BottomRight, not that location, to decide the placement.
				Assert.Equal(new Rectangle(wa.Right - 330, wa.Bottom - 85, 330, 85), w.Bounds);
				Stopwatch sw = Stopwatch.StartNew();
				Assert.True(PumpUntil(() => !p.Visible, 10000), "popup not hidden");
				// NewAlert sets Delay to 3. The stopwatch starts only once the window has been
				// seen, so the range of 2500 to 6000 ms leaves room for time already spent before
				// that point and for the 20 ms pumping steps.
				Assert.InRange(sw.ElapsedMilliseconds, 2500, 6000);
			});
		}

		[Fact]
		public void MenuItemChosenComesBackThroughMenuItemClick()
		{
			RunSta(delegate
			{
				DesktopPopup.DesktopPopup p = NewAlert("Outbid");
				p.MenuItems.Add(new MenuItem("Open"));
				p.MenuItems.Add(new MenuItem("Settings"));
				int chosen = -1;
				p.MenuItemClick += delegate (object s, MenuEventArgs e) { chosen = e.Index; };
				p.Show();
				Assert.True(PumpUntil(() => p.Visible, 2000), "popup not shown");
				Form w = PopupWindow();
				// The menubutton is 18x18 at (Width-37, 9); the menu opens under its left edge and,
				// at the screen's right edge, to the left of it: items about 22 px high.
				Point button = w.PointToScreen(new Point(w.Width - 28, 18));
				Point menu = w.PointToScreen(new Point(w.Width - 37, 27));
				// The clicks come from another thread because the STA thread must keep pumping in
				// PumpUntil for the popup and its menu to respond. The sleeps give the menu time
				// to open and the choice time to arrive, and the final click at (5,5) falls
				// outside the menu, which dismisses anything still open.
				Thread user = new Thread(delegate ()
				{
					Xdotool(string.Format("mousemove {0} {1} click 1", button.X, button.Y));
					Thread.Sleep(1000);
					// The click lands 30 px left of and 36 px below the menu's corner. With items
					// about 22 px high, 36 px falls inside the second item, so index 1 is
					// expected.
					Xdotool(string.Format("mousemove {0} {1} click 1", menu.X - 30, menu.Y + 36));
					Thread.Sleep(2000);
					Xdotool("mousemove 5 5 click 1");
				});
				// As a background thread, it does not keep the test process alive if xdotool
				// hangs.
				user.IsBackground = true;
				user.Start();
				Assert.True(PumpUntil(() => chosen != -1, 8000), "no MenuItemClick");
				Assert.Equal(1, chosen);
			});
		}
	}
}
