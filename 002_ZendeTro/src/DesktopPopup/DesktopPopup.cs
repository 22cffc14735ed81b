using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using ZendeTro.InteropServices;
using ZendeTro.Drawing;
using ZendeTro.DesktopPopup.Design;

namespace ZendeTro.DesktopPopup
{
	/// <summary>
	//	Displays a popup on the desktop.
	/// </summary>
	[
	Description("DesktopPopup Component"),
	DefaultEvent("Click"),
	DesignerAttribute(typeof(DesktopPopupDesigner)),
	ToolboxBitmap(typeof(ZendeTro.DesktopPopup.DesktopPopup), "resources.desktoppopup.bmp")
	]
	public class DesktopPopup : Component
	{
		#region Private Fields

		private bool animate;
		private int delay;
		private bool shadow;
		private double opacity;
		private bool canBeMoved;
		private CustomButtonOptions customButton1Options;
		private CustomButtonOptions customButton2Options;
		private Icon icon;
		private Image image;
		private ImageList imageList;
		private ContentAlignment textAlign;
		private TextBehavior textBehavior;
		private string text;
		private Color foreColor;
		private Font font;
		private Point location;
		private Size size;
		private Position position;
		private bool topMost;
		private bool popupVisible;
		private MenuItemCollection menuCommandCollection;
		private Color borderColor;
		private ColorScheme colorScheme;
		private GradientColors backgroundGradientColors;
		private GradientColors sizeGripGradientColors;
		private Color highlightColor;
		private Color selectColor;
		private bool toolTips;
		private string menuButtonToolTip;
		private string closeButtonToolTip;
		private EventHandler click;
		private EventHandler close;
		private MenuEventHandler menuItemClick;
		private EventHandler customButton1Click;
		private EventHandler customButton2Click;

		#endregion
		#region Ctors

		/// <summary>
		/// Sets the defaults named by the DefaultValue attributes and the Reset methods; the
		/// custom colours, size and topmost flag start as the popup window's own.
		/// </summary>
		public DesktopPopup()
		{
			this.animate = true;
			this.delay = 8;
			this.canBeMoved = true;
			this.closeButtonToolTip = "Close";
			this.menuButtonToolTip = "Show menu";
			this.colorScheme = ColorScheme.Blue;
			this.position = Position.Tray;
			this.text = "";
			this.textAlign = ContentAlignment.MiddleCenter;
			this.textBehavior = TextBehavior.MouseOverUnderline;
			this.toolTips = true;
			this.topMost = true;
			this.menuCommandCollection = new MenuItemCollection();
			this.ResetCustomButton1Options();
			this.ResetCustomButton2Options();
			this.ResetFont();
			this.ResetForeColor();
			this.ResetHighlightColor();
			this.ResetSelectColor();
			this.ResetOpacity();
			this.borderColor = Color.FromArgb(0, 0, 128);
			this.backgroundGradientColors = new GradientColors(Color.FromArgb(214, 231, 252), Color.FromArgb(168, 198, 238));
			this.sizeGripGradientColors = new GradientColors(Color.FromArgb(89, 135, 214), Color.FromArgb(14, 66, 156));
			this.size = new Size(340, 76);
		}

		#endregion
		#region Public Events

		/// <summary>
		/// Occurs when the text inside the DesktopPopup is clicked. 
		/// </summary>
		[
		Category("Action"),
		Description("Occurs when the text inside the DesktopPopup is clicked.")
		]
		public event EventHandler Click
		{
			add
			{
				click += value;
			}
			remove
			{
				click -= value;
			}
		}
		/// <summary>
		/// Occurs when the DesktopPopup is going to be closed. 
		/// </summary>
		[
		Category("Behavior"),
		Description("Occurs when the DesktopPopup is going to be closed.")
		]
		public event EventHandler Close
		{
			add
			{
				close += value;
			}
			remove
			{
				close -= value;
			}
		}
		/// <summary>
		/// Occurs when a menuitem is clicked.  
		/// </summary>
		[
		Category("Action"),
		Description("Occurs when a menuitem is clicked.")
		]
		public event MenuEventHandler MenuItemClick
		{
			add
			{
				menuItemClick += value;
			}
			remove
			{
				menuItemClick -= value;
			}
		}
		/// <summary>
		/// Occurs when custombutton1 is clicked. 
		/// </summary>
		[
		Category("Action"),
		Description("Occurs when custombutton1 is clicked.")
		]
		public event EventHandler CustomButton1Click
		{
			add
			{
				customButton1Click += value;
			}
			remove
			{
				customButton1Click -= value;
			}
		}
		/// <summary>
		/// Occurs when custombutton2 is clicked. 
		/// </summary>
		[
		Category("Action"),
		Description("Occurs when custombutton2 is clicked.")
		]
		public event EventHandler CustomButton2Click
		{
			add
			{
				customButton2Click += value;
			}
			remove
			{
				customButton2Click -= value;
			}
		}

		#endregion
		#region External Methods

		/// <summary>
		/// Gets the screen colour depth from a screen device context. The depth is the product of
		/// the two device-capability values, as the variable names indicate bits per pixel and
		/// planes. The DC is released before returning so it is not held.
		/// </summary>
		private static int ColorDepth()
		{
			IntPtr hdc = win32.GetDC(IntPtr.Zero);
			int hbitspixel = win32.GetDeviceCaps(hdc, 14);
			int hplanes = win32.GetDeviceCaps(hdc, 12);
			win32.ReleaseDC(IntPtr.Zero, hdc);
			return hbitspixel * hplanes;
		}

		#endregion
		#region Private Methods

		/// <summary>
		/// Fading and the shadow both depend on layered windows and a colour depth above 8 bits.
		/// When either is missing, InitializePopup turns both off whatever the properties say.
		/// </summary>
		private bool TransparencySupported()
		{
			return (OSFeature.Feature.GetVersionPresent(OSFeature.LayeredWindows) != null && ColorDepth() > 8);
		}

		/// <summary>
		/// Copies every setting of this component onto a fresh popup window and wires its events
		/// back to this component. The delay and content are passed in rather than read from the
		/// fields, so Show can supply them.
		/// </summary>
		private void InitializePopup(DesktopPopupWindow popup, Icon icon, Image image, string text, int delay)
		{
			bool de = true; 
			if (this.TransparencySupported())
			{
				popup.Animate = this.animate;
			}
			else
			{
				popup.Animate = false;
			}
			this.SetColorScheme(this.colorScheme, popup);
			popup.CanBeMoved = this.canBeMoved;
			popup.Delay = delay;
			popup.ForeColor = this.foreColor;
			popup.Font = this.font;
			popup.InactiveOpacity = this.opacity;
			popup.SelectColor = this.selectColor;
			popup.HighlightColor = this.highlightColor;
			// Copy menuitems
			popup.MenuCommandCollection.Copy(this.menuCommandCollection);
			// Maps this component's TextBehavior onto the link label's LinkBehavior. Any value not
			// listed leaves the link label's own default in place.
			switch (this.textBehavior)
			{
				case ZendeTro.DesktopPopup.TextBehavior.AlwaysUnderline:
					popup.TextLink.LinkBehavior = LinkBehavior.AlwaysUnderline;
					break;
				case ZendeTro.DesktopPopup.TextBehavior.NeverUnderline:
					popup.TextLink.LinkBehavior = LinkBehavior.NeverUnderline;
					break;
				case ZendeTro.DesktopPopup.TextBehavior.MouseOverUnderline:
					popup.TextLink.LinkBehavior = LinkBehavior.HoverUnderline;
					break;
			}
			popup.TextBehavior = this.textBehavior;
			popup.TextLink.TextAlign = this.textAlign;
			popup.TextLink.Font = this.font;
			popup.TextLink.LinkColor = this.foreColor;
			popup.TextLink.ActiveLinkColor = this.foreColor;
			popup.TextLink.Text = text;	
			if (this.TransparencySupported())
			{
				popup.Shadow = this.shadow;
			}
			else
			{
				popup.Shadow = false;
			}
			popup.Size = this.size;
			popup.Text = text;
			popup.TextAlign = this.textAlign;
			// The icon wins over the image when both are set, and neither is assigned when both
			// are null.
			if (icon != null)
			{
				popup.Icon = icon;
			}
			else if (image != null)
			{
				popup.Image = image;
			}
			// Show Custom buttons if found images in ImageList
			if (this.customButton1Options.ImageIndex != -1)
			{
				if (this.imageList != null)
				{
					if (this.customButton1Options.ImageIndex >= 0 && this.customButton1Options.ImageIndex < this.imageList.Images.Count)
					{
						try
						{
							popup.CustomButton1.Image = this.imageList.Images[this.customButton1Options.ImageIndex];
						}
						catch
						{
						}
					}
				}
			}
			if (this.customButton2Options.ImageIndex != -1)
			{
				if (this.imageList != null)
				{
					if (this.customButton2Options.ImageIndex >= 0 && this.customButton2Options.ImageIndex < this.imageList.Images.Count)
					{
						try
						{
							popup.CustomButton2.Image = this.imageList.Images[this.customButton2Options.ImageIndex];
						}
						catch
						{
						}
					}
				}
			}
			// An empty tooltip string leaves that button without a tooltip. These strings must not
			// be null, because Length is read directly.
			if (this.closeButtonToolTip.Length > 0)
			{
				popup.ToolTip.SetToolTip(popup.CloseButton, this.closeButtonToolTip);
			}
			if (this.menuButtonToolTip.Length > 0)
			{
				popup.ToolTip.SetToolTip(popup.MenuButton, this.menuButtonToolTip);
			}
			if (this.customButton1Options.ToolTip.Length > 0)
			{
				popup.ToolTip.SetToolTip(popup.CustomButton1, this.customButton1Options.ToolTip);
			}
			if (this.customButton2Options.ToolTip.Length > 0)
			{
				popup.ToolTip.SetToolTip(popup.CustomButton2, this.customButton2Options.ToolTip);
			}

			// The tooltips are registered either way. This flag only switches them on or off
			// together.
			popup.ToolTip.Active = (this.toolTips == de);
			// The popup was closed, raise the Close event
			popup.Closed += new EventHandler(this.OnPopupClosed);
			// Clicking the text, raise the Click event
			popup.TextClick += new EventHandler(this.OnPopupTextClick);
			// Custom button 1 clicked, raise the CustomButton1Click event
			popup.CustomButton1Click += new EventHandler(this.OnCustomButton1Clicked);
			// Custom button 2 clicked, raise the CustomButton2Click event
			popup.CustomButton2Click += new EventHandler(this.OnCustomButton2Clicked);
			// A menuitem was clicked
			popup.MenuItemClick += new MenuEventHandler(this.OnMenuItemClicked);
			// To know whether the popup is visible (shown).
			popup.VisibleChanged +=new EventHandler(this.OnPopupWindowVisibleChanged);
		}
		/// <summary>
		/// The fixed schemes set the border, background gradient and size-grip gradient together.
		/// Only Custom uses the BorderColor, BackgroundGradientColors and SizeGripGradientColors
		/// properties, so setting those has no effect under any other scheme.
		/// </summary>
		private void SetColorScheme(ColorScheme colorScheme, DesktopPopupWindow popup)
		{
			switch (colorScheme)
			{
				case ZendeTro.DesktopPopup.ColorScheme.Blue:
					popup.BorderColor = Color.FromArgb(0, 0, 128);
					popup.BackgroundGradientColors = new GradientColors(Color.FromArgb(214, 231, 252), Color.FromArgb(168, 198, 238));
					popup.SizeGripGradientColors = new GradientColors(Color.FromArgb(89, 135, 214), Color.FromArgb(14, 66, 156));
					break;
				case ZendeTro.DesktopPopup.ColorScheme.Red:
					popup.BorderColor = Color.FromArgb(96, 32, 32);
					popup.BackgroundGradientColors = new GradientColors(Color.FromArgb(245, 221, 221), Color.FromArgb(230, 178, 178));
					popup.SizeGripGradientColors = new GradientColors(Color.FromArgb(204, 100, 100), Color.FromArgb(139, 47, 47));
					break;
				case ZendeTro.DesktopPopup.ColorScheme.Green:
					popup.BorderColor = Color.FromArgb(32, 96, 44);
					popup.BackgroundGradientColors = new GradientColors(Color.FromArgb(221, 245, 226), Color.FromArgb(178, 230, 188));
					popup.SizeGripGradientColors = new GradientColors(Color.FromArgb(100, 204, 120), Color.FromArgb(47, 139, 64));
					break;
				case ZendeTro.DesktopPopup.ColorScheme.Yellow:
					popup.BorderColor = Color.FromArgb(95, 96, 32);
					popup.BackgroundGradientColors = new GradientColors(Color.FromArgb(245, 245, 221), Color.FromArgb(229, 230, 178));
					popup.SizeGripGradientColors = new GradientColors(Color.FromArgb(203, 204, 100), Color.FromArgb(138, 139, 47));
					break;
				case ZendeTro.DesktopPopup.ColorScheme.Purple:
					popup.BorderColor = Color.FromArgb(65, 32, 96);
					popup.BackgroundGradientColors = new GradientColors(Color.FromArgb(233, 221, 245), Color.FromArgb(205, 178, 230));
					popup.SizeGripGradientColors = new GradientColors(Color.FromArgb(154, 100, 204), Color.FromArgb(95, 47, 139));
					break;
				case ZendeTro.DesktopPopup.ColorScheme.Orange:
					popup.BorderColor = Color.FromArgb(96, 70, 32);
					popup.BackgroundGradientColors = new GradientColors(Color.FromArgb(245, 235, 221), Color.FromArgb(230, 209, 178));
					popup.SizeGripGradientColors = new GradientColors(Color.FromArgb(204, 161, 100), Color.FromArgb(139, 101, 47));
					break;
				case ZendeTro.DesktopPopup.ColorScheme.Gray:
					popup.BorderColor = Color.FromArgb(14, 14, 14);
					popup.BackgroundGradientColors = new GradientColors(Color.FromArgb(228, 228, 228), Color.FromArgb(193, 193, 193));
					popup.SizeGripGradientColors = new GradientColors(Color.FromArgb(129, 129, 129), Color.FromArgb(69, 69, 69));
					break;
				case ZendeTro.DesktopPopup.ColorScheme.Custom:
					popup.BorderColor = this.borderColor;
					popup.BackgroundGradientColors = this.backgroundGradientColors;
					popup.SizeGripGradientColors = this.sizeGripGradientColors;
					break;
			}
		}	
		/// <summary>
		/// Keeps Visible in step with the last popup shown. A popup closing sets it to false even
		/// if another popup is still open.
		/// </summary>
		private void OnPopupWindowVisibleChanged(object sender, EventArgs e)
		{
			this.popupVisible = ((DesktopPopupWindow)sender).Visible;
		}
		/// <summary>
		/// These handlers turn popup-window events into this component's events, so subscribers get
		/// this component as the sender, not the window.
		/// </summary>
		internal void OnPopupTextClick(object sender, EventArgs e)
		{
			this.OnClick(EventArgs.Empty);
		}
		internal void OnPopupClosed(object sender, EventArgs e)
		{
			this.OnClose(EventArgs.Empty);
		}
		internal void OnMenuItemClicked(object sender, MenuEventArgs e)
		{
			this.OnMenuItemClick(e);
		}
		internal void OnCustomButton1Clicked(object sender, EventArgs e)
		{
			this.OnCustomButton1Click(EventArgs.Empty);
		}
		internal void OnCustomButton2Clicked(object sender, EventArgs e)
		{
			this.OnCustomButton2Click(EventArgs.Empty);
		}
		/// <summary>
		/// The handlers below raise the event only when it has subscribers. Override them to react
		/// without subscribing.
		/// </summary>
		protected virtual void OnClick(EventArgs e)
		{
			if (click != null)
			{
				click(this, e);
			}
		}
		protected virtual void OnClose(EventArgs e)
		{
			if (close != null)
			{
				close(this, e);
			}
		}
		protected virtual void OnMenuItemClick(MenuEventArgs e)
		{
			if (menuItemClick != null)
			{
				menuItemClick(this, e);
			}
		}
		protected virtual void OnCustomButton1Click(EventArgs e)
		{
			if (customButton1Click != null)
			{
				customButton1Click(this, e);
			}
		}
		protected virtual void OnCustomButton2Click(EventArgs e)
		{
			if (customButton2Click != null)
			{
				customButton2Click(this, e);
			}
		}
		#endregion
		#region Public Methods

		/// <summary>
		/// Displays the DesktopPopup with the current settings. 
		/// Simply call the Show() method to display it on the desktop.
		/// </summary>
		public void Show()
		{
			// Uses the current property values at the time of the call. Popup does the same.
			this.Show(this.icon, this.image, this.text, this.delay); 
		}
		/// <summary>
		/// Displays the DesktopPopup with the current settings.	
		/// The same as the Show() method.
		/// </summary>
		public void Popup()
		{
			this.Show(this.icon, this.image, this.text, this.delay); 
		}
		/// <summary>
		/// Displays the DesktopPopup with the current settings and shows the specified icon.
		/// </summary>
		private void Show(Icon icon, Image image, string text, int delay)
		{
			// Create the popup
			DesktopPopupWindow popup = new DesktopPopupWindow(this.topMost);
			// The popup is set up before it is placed, and it is shown only after its Location has
			// been set.
			this.InitializePopup(popup, icon, image, text, delay);
			switch (position)
			{
				case (ZendeTro.DesktopPopup.Position.CenterScreen):
				// Centres using the working-area size. For example, a 1920x1040 area and a 250x100
				// popup give (835, 470).
				popup.Location = new Point(SystemInformation.WorkingArea.Width/2 - this.size.Width/2, SystemInformation.WorkingArea.Height/2 - this.size.Height/2);
					break;
				case (ZendeTro.DesktopPopup.Position.Tray):
					win32.APPBARDATA abd = new win32.APPBARDATA();
					// cbSize must hold the structure size before SHAppBarMessage is called, so the
					// shell knows which layout it was given.
					abd.cbSize = Marshal.SizeOf(abd.GetType());
					Edge uEdge=Edge.Unknown;
					// A zero result means the taskbar position could not be read, so uEdge stays
					// Unknown and the popup falls back to the screen centre below.
					uint Result = win32.SHAppBarMessage(5/*ABM_GETTASKBARPOS*/, ref abd);
					if (Result != 0)
					{
						// The Edge values 0 to 3 follow the order of the uEdge field returned by
						// SHAppBarMessage (left, top, right, bottom), so the cast maps directly.
						uEdge = (Edge)abd.uedge;
					}
					if (uEdge != Edge.Unknown)
					{
						// With a shadow, the popup is pulled 5 pixels in from the working-area
						// edge so the shadow stays on screen.
						int spacer = (this.shadow) ? 5 : 0;
						switch (uEdge)
						{
							case Edge.Left:
								// With the taskbar on the left, the popup sits in the bottom-left
								// corner of the working area.
								popup.Location = new Point(SystemInformation.WorkingArea.Left + spacer, SystemInformation.WorkingArea.Bottom - this.size.Height - spacer);
								break;
							case Edge.Right:
							case Edge.Bottom:
								// A taskbar on the right or at the bottom both put the popup in
								// the bottom-right corner of the working area. For example, with a
								// 1920x1040 working area and a 250x100 popup with a shadow, the
								// popup goes at (1665, 935).
								popup.Location = new Point(SystemInformation.WorkingArea.Right - this.size.Width - spacer, SystemInformation.WorkingArea.Bottom - this.size.Height - spacer);
								break;
							case Edge.Top:
								// With the taskbar at the top, the popup sits in the top-right
								// corner, just under the taskbar.
								popup.Location = new Point(SystemInformation.WorkingArea.Right - this.size.Width - spacer, SystemInformation.WorkingArea.Top + spacer);
								break;
						}
					}
					else
					{
						popup.Location = new Point(SystemInformation.WorkingArea.Width/2 - this.size.Width/2, SystemInformation.WorkingArea.Height/2 - this.size.Height/2);
					}
					break;
				// Bottom right of the working area, pulled in by the shadow as for the tray.
				case (ZendeTro.DesktopPopup.Position.BottomRight):
					int shadowSpacer = (this.shadow) ? 5 : 0;
					popup.Location = new Point(SystemInformation.WorkingArea.Right - this.size.Width - shadowSpacer, SystemInformation.WorkingArea.Bottom - this.size.Height - shadowSpacer);
					break;
				// The Manual location is used exactly as given, with no check against the screen
				// bounds.
				case (ZendeTro.DesktopPopup.Position.Manual):
				popup.Location = this.location;
					break;
			}
			// Show the popup without stealing focus
			popup.ShowWithoutFocus();
		}

		#endregion
		#region Public Properties

		/// <summary>
		/// Determines whether to fade the DesktopPopup in and out of view. (Only on Windows2000 or higher) 
		/// </summary>
		[
		Category("Behavior"), 
		Description("Determines whether to fade the DesktopPopup in and out of view. (Only on Windows2000 or higher)"),
		DefaultValue(true)
		]
		public bool FadeAnimation
		{
			get
			{
				return this.animate;
			}
			set
			{
				this.animate = value;
			}
		}
		/// <summary>
		/// Specifies the Gradient used for displaying the background of the DesktopPopup. 
		/// </summary>
		[
		Category("Appearance"), 
		Description("Specifies the Gradient used for displaying the background of the DesktopPopup."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public GradientColors BackgroundGradientColors
		{
			get
			{
				return this.backgroundGradientColors;
			}
			set
			{
				backgroundGradientColors = value;
			}
		}
		/// <summary>
		/// Specifies the color of the border of the DesktopPopup.
		/// </summary>
		[
		Category("Appearance"), 
		Description("Specifies the color of the border of the DesktopPopup.")
		]
		public Color BorderColor
		{
			get
			{
				return this.borderColor;
			}
			set
			{
				borderColor = value;
			}
		}
		/// <summary>
		/// Determines whether the DesktopPopup can be moved.
		/// </summary>
		[
		Category("Behavior"), 
		Description("Determines whether the DesktopPopup can be moved."),
		DefaultValue(true)
		]
		public bool CanBeMoved
		{
			get
			{
				return this.canBeMoved;
			}
			set
			{
				this.canBeMoved = value;
			}
		}
		/// <summary>
		/// Specifies the tooltip for the closebutton. 
		/// </summary>
		[
		Category("Behavior"), 
		Description("Specifies the tooltip for the closebutton."), 
		DefaultValue("Close")
		]
		public string CloseButtonToolTip
		{
			get
			{
				return this.closeButtonToolTip;
			}
			set
			{
				closeButtonToolTip = value;
			}
		}
		/// <summary>
		/// Specifies the colorscheme to use for the DesktopPopup.
		/// </summary>
		[
		Category("Appearance"), 
		Description("Specifies the colorscheme to use for the DesktopPopup."), 
		DefaultValue(ColorScheme.Blue)
		]
		public ColorScheme ColorScheme
		{
			get
			{
				return this.colorScheme;
			}
			set
			{
				// The setters below that compare before they assign still end with the same stored
				// value; a value equal to the current one simply leaves the field untouched.
				if (value != this.colorScheme )
				{
					this.colorScheme = value;
				}
			}
		}
		/// <summary>
		/// Specifies the options for CustomButton1. 
		/// </summary>
		[
		Category("Appearance"), 
		Description("Specifies the options for CustomButton1."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public CustomButtonOptions CustomButton1Options
		{
			get
			{
				return this.customButton1Options;
			}
			set
			{
				if ((value != this.customButton1Options) )
				{
					this.customButton1Options = value;
				}
			}
		}
		/// <summary>
		/// Reset methods are picked up by name by the designer to reset a property. Here "" and -1
		/// mean no tooltip and no image.
		/// </summary>
		private void ResetCustomButton1Options()
		{
			this.customButton1Options = new CustomButtonOptions("", -1);
		}
		/// <summary>
		/// Specifies the options for CustomButton2.
		/// </summary>
		[
		Category("Appearance"), 
		Description("Specifies the options for CustomButton2."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public CustomButtonOptions CustomButton2Options
		{
			get
			{
				return this.customButton2Options;
			}
			set
			{
				if ((value != this.customButton2Options) )
				{
					this.customButton2Options = value;
				}
			}
		}
		private void ResetCustomButton2Options()
		{
			this.customButton2Options = new CustomButtonOptions("", -1);
		}
		/// <summary>
		/// Specifies the time in seconds before the DesktopPopup is hidden. 
		/// </summary>
		[
		Category("Behavior"), 
		Description("Specifies the time in seconds before the DesktopPopup is hidden."),
		DefaultValue(8)
		]
		public int Delay
		{
			get
			{
				return this.delay;
			}
			set
			{
				// Values under 3 seconds are rejected, so a popup always gets at least 3 seconds
				// before it is hidden.
				if (value < 3)
				{
					throw new ArgumentException("The minimum value for Delay is 3 seconds.");
				}
				this.delay = value;
			}
		}
		/// <summary>
		/// The font used to display text inside the DesktopPopup.
		/// </summary>
		[
		Category("Appearance"), 
		Description("The font used to display text inside the DesktopPopup.")
		]
		public Font Font
		{
			get
			{
				return this.font;
			}
			set
			{
				if ((value != this.font) )
				{
					this.font = value;
				}
			}
		}
		private void ResetFont()
		{
			this.font = new Font( "Microsoft Sans Serif", 8.25f);
		}
		/// <summary>
		/// The foreground color used to display the text inside the DesktopPopup.
		/// </summary>
		[
		Category("Appearance"), 
		Description("The foreground color used to display the text inside the DesktopPopup.")
		]
		public Color ForeColor
		{
			get
			{
				return this.foreColor;
			}
			set
			{
				this.foreColor = value;
			}
		}
		private void ResetForeColor()
		{
			this.foreColor = SystemColors.WindowText;
		}
		/// <summary>
		/// Determines the color used to highlight buttons and menuitems.
		/// </summary>
		[
		Category("Appearance"), 
		Description("Determines the color used to highlight buttons and menuitems.")
		]
		public Color HighlightColor
		{
			get
			{
				return this.highlightColor;
			}
			set
			{
				this.highlightColor = value;
			}
		}
		private void ResetHighlightColor()
		{
			this.highlightColor = Color.FromArgb(255, 238, 194);
		}
		/// <summary>
		/// Specifies the icon to use for the DesktopPopup.
		/// </summary>
		[
		Category("Appearance"), 
		Description("Specifies the icon to use for the DesktopPopup.")
		]
		public Icon Icon
		{
			get
			{
				return this.icon;
			}
			set
			{
				if ((value != this.icon))
				{
					this.icon = value;
				}
			}
		}
		private void ResetIcon()
		{
			this.icon = null;
		}
		/// <summary>
		/// Specifies the image to use for the DesktopPopup. If the Icon property is also set, the icon will be used.
		/// </summary>
		[
		Category("Appearance"), 
		Description("Specifies the image to use for the DesktopPopup. If the Icon property is also set, the icon will be used.")
		]
		public Image Image
		{
			get
			{
				return this.image;
			}
			set
			{
				if ((value != this.image))
				{
					this.image = value;
				}
			}
		}
		private void ResetImage()
		{
			this.image = null;
		}
		/// <summary>
		/// The image list to get the images used for the CustomButton1 and CustomButton2.
		/// </summary>
		[
		Category("Appearance"), 
		Description("The image list to get the images used for the CustomButton1 and CustomButton2.")
		]
		public ImageList ImageList
		{
			get
			{
				return this.imageList;
			}
			set
			{
				if ((value != this.imageList))
				{
					this.imageList = value;
				}
			}
		}
		private void ResetImageList()
		{
			this.imageList = null;
		}
		/// <summary>
		/// Specifies the tooltip for the menubutton. 
		/// </summary>
		[
		Category("Behavior"), 
		Description("Specifies the tooltip for the menubutton."), 
		DefaultValue("Show menu")
		]
		public string MenuButtonToolTip
		{
			get
			{
				return this.menuButtonToolTip;
			}
			set
			{
				menuButtonToolTip = value;
			}
		}
		/// <summary>
		/// Specifies the menuitems shown when the user clicks the menubutton. If there are no menuitems, the menubutton will be invisible. 
		/// </summary>
		[
		Category("Behavior"), 
		Description("Specifies the menuitems shown when the user clicks the menubutton. If there are no menuitems, the menubutton will be invisible."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public MenuItemCollection MenuItems
		{
			get
			{
				return this.menuCommandCollection;
			}
		}
		/// <summary>
		/// Clears the collection in place rather than replacing it, because MenuItems exposes the
		/// same instance and has no setter.
		/// </summary>
		private void ResetMenuCommandCollection()
		{
			this.menuCommandCollection.Clear();
		}
		/// <summary>
		/// Determines the location where the DesktopPopup should popup if the Position property is Position.Manual.
		/// </summary>
		[
		Category("Layout"), 
		Description("Determines the location where the DesktopPopup should popup if the Position property is Position.Manual.")
		]
		public Point PopupLocation
		{
			get
			{
				return this.location;
			}
			set
			{
				this.location = value;
			}
		}
		/// <summary>
		/// Specifies the size of the DesktopPopup.
		/// </summary>
		[
		Category("Layout"), 
		Description("Specifies the size of the DesktopPopup.")
		]
		public Size PopupSize
		{
			get
			{
				return this.size;
			}
			set
			{
				// The smallest allowed size is 60 wide by 50 high. Anything smaller in either
				// direction throws, and the old size is kept.
				if ((value.Width < 60) || (value.Height < 50))
				{
					throw new ArgumentException("PopupSize muse me at least 60x50 pixels.");
				}
				this.size = value;
			}
		}
		/// <summary>
		/// Determines how opaque or transparent the DesktopPopup is; 0% is transparent, 100% is opaque.
		/// </summary>
		[
		Category("Appearance"), 
		Description("Determines how opaque or transparent the DesktopPopup is; 0% is transparent, 100% is opaque."),
		TypeConverter(typeof(OpacityConverter))
		]
		public double Opacity
		{
			get
			{
				return this.opacity;
			}
			set
			{
				// The value is passed to the popup as InactiveOpacity. The OpacityConverter shows
				// it in the designer as a percentage, so 0.95 appears as 95%.
				this.opacity = value;
			}
		}
		private void ResetOpacity()
		{
			this.opacity = 0.95;
		}
		/// <summary>
		/// Determines the position of the DesktopPopup.
		/// </summary>
		[
		Category("Layout"), 
		Description("Determines the position of the DesktopPopup."), 
		DefaultValue(Position.Tray)
		]
		public Position Position
		{
			get
			{
				return this.position;
			}
			set
			{
				this.position = value;
			}
		}

		/// <summary>
		/// Determines the color used for buttons that are selected. 
		/// </summary>
		[
		Category("Appearance"), 
		Description("Determines the color used for buttons that are selected.")
		]
		public Color SelectColor
		{
			get
			{
				return this.selectColor;
			}
			set
			{
				this.selectColor = value;
			}
		}
		private void ResetSelectColor()
		{
			this.selectColor = Color.FromArgb(254, 128, 62);
		}
		/// <summary>
		/// Determines whether to show a shadow for the DesktopPopup. (Only on Windows2000 or higher)
		/// </summary>
		[
		Category("Appearance"), 
		Description("Determines whether to show a shadow for the DesktopPopup. (Only on Windows2000 or higher)"),
		DefaultValue(false)
		]
		public bool Shadow
		{
			get
			{
				return this.shadow;
			}
			set
			{
				this.shadow = value;
			}
		}
		/// <summary>
		/// Specifies the Gradient used for displaying the sizegrip of the DesktopPopup. 
		/// </summary>
		[
		Category("Appearance"), 
		Description("Specifies the Gradient used for displaying the sizegrip of the DesktopPopup."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public GradientColors SizeGripGradientColors
		{
			get
			{
				return this.sizeGripGradientColors;
			}
			set
			{
				sizeGripGradientColors = value;
			}
		}
		/// <summary>
		/// The text contained in the DesktopPopup. 
		/// </summary>
		[
		Category("Appearance"),
		Description("The text contained in the DesktopPopup."),
		DefaultValue("")
		]
		public string Text
		{
			get
			{
				return this.text;
			}
			set
			{
				this.text = value;
			}
		}
		/// <summary>
		/// Specifies how to align the text inside the DesktopPopup.
		/// </summary>
		[
		Category("Appearance"), 
		Description("Specifies how to align the text inside the DesktopPopup."),
		DefaultValue(ContentAlignment.MiddleCenter)
		]
		public ContentAlignment TextAlign
		{
			get
			{
				return this.textAlign;
			}
			set
			{
				this.textAlign = value;
			}
		}
		/// <summary>
		/// Specifies the behavior of the text. 
		/// </summary>
		[
		Category("Behavior"), 
		Description("Specifies the behavior of the text."),
		DefaultValue(TextBehavior.MouseOverUnderline)
		]
		public TextBehavior TextBehavior
		{
			get
			{
 				return this.textBehavior;
			}
			set
			{
				this.textBehavior = value;
			}
		}
		/// <summary>
		/// Determines whether to show tooltips for the buttons on the DesktopPopup. 
		/// </summary>
		[
		Category("Behavior"), 
		Description("Determines whether to show tooltips for the buttons on the DesktopPopup."), 
		DefaultValue(true)]
		public bool ToolTips
		{
			get
			{
				return this.toolTips;
			}
			set
			{
				this.toolTips = value;
			}
		}
		/// <summary>
		/// Determines whether the DesktopPopup is currently visible.
		/// </summary>
		[
		Category("Behavior"), 
		Description("Determines whether the DesktopPopup is currently visible."),
		Browsable(false)
		]
		public bool Visible
		{
			get
			{
				// Reflects only what the VisibleChanged handler last recorded. It is false until a
				// popup has been shown.
				return this.popupVisible;
			}
		}
		#endregion

		#region Banner
		/// <summary>
		/// The order must match the shell's taskbar edge values, because Show casts the uEdge
		/// result straight to this type.
		/// </summary>
		private enum Edge
		{
			Left = 0,
			Top = 1,
			Right = 2,
			Bottom = 3,
			Unknown = 4
		}

		#endregion
	}
}
