using System;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using ZendeTro.Drawing;

namespace ZendeTro.DesktopPopup.PopupMenu
{
	/// <summary>
	/// The menu of the menubutton. It is a ContextMenuStrip: under Mono the old ContextMenu.Show
	/// stops the Windows Forms timers while it is open, a ContextMenuStrip does not.
	/// </summary>
	internal class PopupMenu
	{
		private GradientColors gradientColors = new GradientColors(SystemColors.Menu, SystemColors.Menu);
		private Color borderColor = SystemColors.ControlDark;
		private Color highlightColor = SystemColors.Highlight;
		private Color selectedColor = SystemColors.Highlight;
		private MenuItemCollection menuCommands = new MenuItemCollection();
		private MenuItem chosen;
		private bool closed;

		public GradientColors GradientColors
		{
			get { return gradientColors; }
			set { gradientColors = value; }
		}

		public Color BorderColor
		{
			get { return borderColor; }
			set { borderColor = value; }
		}

		public Color HighlightColor
		{
			get { return highlightColor; }
			set { highlightColor = value; }
		}

		public Color SelectedColor
		{
			get { return selectedColor; }
			set { selectedColor = value; }
		}

		public MenuItemCollection MenuCommands
		{
			get { return menuCommands; }
		}

		/// <summary>
		/// Shows the menu at the screen point and waits, pumping messages, until it closes.
		/// Returns the menuitem chosen, or null when the menu was dismissed.
		/// </summary>
		public MenuItem TrackPopup(Point screenPos)
		{
			chosen = null;
			closed = false;
			using (ContextMenuStrip strip = new ContextMenuStrip())
			{
				strip.Renderer = new ToolStripProfessionalRenderer(new PopupMenuColors(this));
				foreach (MenuItem item in menuCommands)
				{
					ToolStripMenuItem stripItem = new ToolStripMenuItem(item.Text);
					stripItem.Enabled = item.Enabled;
					stripItem.Tag = item;
					strip.Items.Add(stripItem);
				}
				strip.ItemClicked += new ToolStripItemClickedEventHandler(OnItemClicked);
				strip.Closed += new ToolStripDropDownClosedEventHandler(OnClosed);
				strip.Show(screenPos);
				// The button that opened the menu still holds the mouse; the menu takes it over,
				// and a press outside the menu dismisses it.
				strip.Capture = true;
				while (!closed)
				{
					Application.DoEvents();
					if (Control.MouseButtons != MouseButtons.None && !strip.Bounds.Contains(Control.MousePosition))
					{
						strip.Close(ToolStripDropDownCloseReason.AppClicked);
					}
					Thread.Sleep(10);
				}
			}
			return chosen;
		}

		private void OnItemClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			chosen = (MenuItem)e.ClickedItem.Tag;
		}

		private void OnClosed(object sender, ToolStripDropDownClosedEventArgs e)
		{
			closed = true;
		}

		private class PopupMenuColors : ProfessionalColorTable
		{
			private PopupMenu menu;

			public PopupMenuColors(PopupMenu menu)
			{
				this.menu = menu;
			}

			public override Color ToolStripDropDownBackground { get { return menu.GradientColors.Color1; } }
			public override Color ImageMarginGradientBegin { get { return menu.GradientColors.Color1; } }
			public override Color ImageMarginGradientMiddle { get { return menu.GradientColors.Color2; } }
			public override Color ImageMarginGradientEnd { get { return menu.GradientColors.Color2; } }
			public override Color MenuBorder { get { return menu.BorderColor; } }
			public override Color MenuItemBorder { get { return menu.BorderColor; } }
			public override Color MenuItemSelected { get { return menu.HighlightColor; } }
			public override Color MenuItemPressedGradientBegin { get { return menu.SelectedColor; } }
			public override Color MenuItemPressedGradientEnd { get { return menu.SelectedColor; } }
		}
	}
}
