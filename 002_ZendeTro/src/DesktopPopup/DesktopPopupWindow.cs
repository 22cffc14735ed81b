using System;
using System.Drawing;
using System.Reflection;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using ZendeTro.InteropServices;
using ZendeTro.Drawing;
using ZendeTro.DesktopPopup.PopupMenu;
using System.Drawing.Design;

namespace ZendeTro.DesktopPopup
{
	/// <summary>
	/// Implements desktop popup notifications for desktop applications.
	/// </summary>
	internal partial class DesktopPopupWindow : Form
	{
		#region Ctors

		public DesktopPopupWindow(bool topMost)
		{
			this.topMost = topMost;

			InitializeComponent();

			// Buttons are placed from the right edge and anchored right and top, so they stay in
			// place if the form is resized. The menu button sits 18 px left of the close button,
			// and TextLink is narrowed by 18 px to leave room for it.
			closeButton.Location=new Point(Width-18-1,9);
			closeButton.Size=new Size(18,18);
			closeButton.Click+=new EventHandler(OnCloseButtonClick);
			closeButton.Cursor=Cursors.Hand;
			closeButton.Anchor=AnchorStyles.Right|AnchorStyles.Top;
			Controls.Add(closeButton);

			menuButton.Location=new Point(Width-18-18-1,9);
			menuButton.Size=new Size(18,18);
			menuButton.Click+=new EventHandler(OnMenuButtonClick);
			menuButton.RememberMouseDown=false;
			menuButton.Cursor=Cursors.Hand;
			menuButton.StayDown=true;
			menuButton.Anchor=AnchorStyles.Right|AnchorStyles.Top;
			Controls.Add(menuButton);

			TextLink.Width-=18;

			customButton1.Location=new Point(5,Height-27);
			customButton1.Size=new Size(20,20);
			customButton1.Click+=new EventHandler(OnCustomButton1Clicked);
			customButton1.Cursor=Cursors.Hand;
			customButton1.RememberMouseDown=false;
			Controls.Add(customButton1);

			customButton2.Location=new Point(25,Height-27);
			customButton2.Size=new Size(20,20);
			customButton2.Click+=new EventHandler(OnCustomButton2Clicked);
			customButton2.Cursor=Cursors.Hand;
			customButton2.RememberMouseDown=false;
			Controls.Add(customButton2);

			TextLink.Click+=new EventHandler(OnTextLinkClick);

			animateTimer.Interval=100;
			animateTimer.Enabled=false;
			animateTimer.Tick+=new EventHandler(OnAnimateTimer);

			// This uses the default delay of 5 s. ShowWithoutFocus and the fade-in set the
			// interval again, so changes to Delay made after construction still take effect.
			hideTimer.Interval=1000*delay;
			hideTimer.Enabled=false;
			hideTimer.Tick+=new EventHandler(OnHideTimer);

			closeTimer.Interval=1000;
			closeTimer.Enabled=false;
			closeTimer.Tick+=new EventHandler(OnCloseTimer);

			monitorMouseLeaveTimer.Interval=100;
			monitorMouseLeaveTimer.Enabled=true;
			monitorMouseLeaveTimer.Tick+=new EventHandler(OnMonitorMouseLeaveTimerTick);

			Bitmap closeButtonImage=new Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("ZendeTro.DesktopPopup.resources.closebutton.bmp"));
			// The pixel near the bottom-left of each bitmap is used as the transparent key colour.
			closeButtonImage.MakeTransparent(closeButtonImage.GetPixel(0,closeButtonImage.Height-3));
			closeButton.Image=closeButtonImage;

			Bitmap menuButtonImage=new Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("ZendeTro.DesktopPopup.resources.menubutton.bmp"));
			menuButtonImage.MakeTransparent(menuButtonImage.GetPixel(0,menuButtonImage.Height-3));
			menuButton.Image=menuButtonImage;
		}

		#endregion Ctors

		#region Properties

		protected override CreateParams CreateParams
		{
			get 
			{
				CreateParams cp=base.CreateParams;
				if(topMost) 
				{
					// Adds WS_EX_TOPMOST (0x8) and WS_EX_TOOLWINDOW (0x80) to the extended window
					// style, so the popup stays above other windows and stays out of the Alt+Tab
					// list. These are only read when the handle is created, so changing topMost
					// afterwards has no effect.
					cp.ExStyle|=0x8|0x80;
				}
				return cp;
			}
		}

		// win32.ShowWindow shows the popup; this keeps it from taking the focus.
		protected override bool ShowWithoutActivation
		{
			get { return true; }
		}

		public DesktopPopupWindowShadow DesktopPopupWindowShadow
		{
			get  { return desktopPopupWindowShadow; }
		}

		#endregion Properties

		#region Methods

		public void Show() 
		{
			ShowWithoutFocus();
		}

		public virtual void ShowWithoutFocus()
		{
			// Create and show shadow form

			if(shadow) 
			{
				// A new shadow form is created on each show when Shadow is true. Setting Shadow
				// after the popup is shown has no effect.
				desktopPopupWindowShadow=new DesktopPopupWindowShadow(true);
			}

			if(desktopPopupWindowShadow!=null) 
			{
				desktopPopupWindowShadow.ShowWithoutFocus();
			}

			// Fix UI

			if(this.MenuCommandCollection.Count==0) 
			{
				Controls.Remove(menuButton);

				// Stretch text link all the way to the right

				TextLink.Width+=18;
			}

			if(this.customButton2.Image==null) 
			{
				Controls.Remove(customButton2);
			}

			// When only the second custom button has an image, it is moved into the first slot, 20
			// px to the left.
			if(this.customButton1.Image==null) 
			{
				Controls.Remove(customButton1);

				if(this.customButton2.Image!=null) 
				{
					customButton2.Left-=20;
				}
			}

			// Mono's LinkLabel draws its text only when TextAlign is TopLeft: there the label is
			// fitted to its text and placed by the alignment instead.

			if(Type.GetType("Mono.Runtime")!=null && TextLink.TextAlign!=ContentAlignment.TopLeft) 
			{
				Size textSize=TextRenderer.MeasureText(TextLink.Text,TextLink.Font,TextLink.Size,TextFormatFlags.WordBreak);
				textSize.Height=Math.Min(textSize.Height,TextLink.Height);
				int align=(int)TextLink.TextAlign;
				int x=TextLink.Left+((align&0x222)!=0 ? (TextLink.Width-textSize.Width)/2 : (align&0x444)!=0 ? TextLink.Width-textSize.Width : 0);
				int y=TextLink.Top+((align&0x070)!=0 ? (TextLink.Height-textSize.Height)/2 : (align&0x700)!=0 ? TextLink.Height-textSize.Height : 0);
				TextLink.Bounds=new Rectangle(x,y,textSize.Width,textSize.Height);
				TextLink.TextAlign=ContentAlignment.TopLeft;
			}

			closeButton.HighlightColor=highlightColor;
			closeButton.SelectColor=selectColor;

			menuButton.HighlightColor=highlightColor;
			menuButton.SelectColor=selectColor;

			customButton1.HighlightColor=highlightColor;
			customButton1.SelectColor=selectColor;

			customButton2.HighlightColor=highlightColor;
			customButton2.SelectColor=selectColor;

			if(animate==true) 
			{
				// Set opacities to 0

				Opacity=0;

				if(desktopPopupWindowShadow!=null) 
				{
					desktopPopupWindowShadow.Opacity=0;
				}

				// Nice trick to show a window whithout activating it
				// getting focus away from current application window

				win32.ShowWindow(Handle,win32.SW_SHOWNOACTIVATE);

				// The mouse state is captured now so that the first monitor tick does not report
				// an enter or leave that did not happen.
				mouseOverControl=ClientRectangle.Contains(PointToClient(Cursor.Position));

				// Enable timer that will show window

				animateTimer.Enabled=true;
			}
			else 
			{
				// Nice trick to show a window whithout activating it
				// getting focus away from current application window

				win32.ShowWindow(Handle,win32.SW_SHOWNOACTIVATE);

				mouseOverControl=ClientRectangle.Contains(PointToClient(Cursor.Position));

				// Show window for the configured delay

				hideTimer.Interval=1000*delay;
				hideTimer.Enabled=true;
			}
		}

		protected override void Dispose(bool disposing)
		{
			if(disposing) 
			{
				if(desktopPopupWindowShadow!=null) 
				{
					desktopPopupWindowShadow.Dispose();
				}

				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		private void DisableTimers()
		{
			closeTimer.Enabled=false;
			hideTimer.Enabled=false;
			animateTimer.Enabled=false;
			monitorMouseLeaveTimer.Enabled=false;
		}

		private void InitializeComponent()
		{
			this.components=new System.ComponentModel.Container();
			this.TextLink=new LinkLabel();
			this.ToolTip=new System.Windows.Forms.ToolTip(components);this.SuspendLayout();
			// 
			// TextLink
			// 
			this.TextLink.Anchor=((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top|System.Windows.Forms.AnchorStyles.Bottom)|System.Windows.Forms.AnchorStyles.Left)|System.Windows.Forms.AnchorStyles.Right)));
			this.TextLink.BackColor=System.Drawing.Color.Transparent;
			this.TextLink.Cursor=System.Windows.Forms.Cursors.Hand;
			this.TextLink.Location=new System.Drawing.Point(46, 12);
			this.TextLink.Name="TextLink";
			this.TextLink.Size=new System.Drawing.Size(266, 56);
			this.TextLink.TabIndex=0;
			this.TextLink.MouseEnter+=new EventHandler(TextLink_MouseEnter);
			this.TextLink.MouseLeave+=new EventHandler(TextLink_MouseLeave);
			// 
			// toolTip
			// 
			this.ToolTip.ShowAlways=true;
			// 
			// DesktopPopupWindow
			// 
			this.AutoScale=false;
			this.AutoScaleBaseSize=new System.Drawing.Size(5, 13);
			this.BackColor=System.Drawing.SystemColors.Control;
			this.ClientSize=new System.Drawing.Size(340, 76);
			this.Controls.Add(this.TextLink);
			this.ControlBox=false;
			this.FormBorderStyle=System.Windows.Forms.FormBorderStyle.None;
			this.Name="DesktopPopupWindow";
			this.MinimizeBox=false;
			this.MaximizeBox=false;
			this.ShowInTaskbar=false;
			this.Text="PopupBase";
			this.SizeGripStyle=System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition=System.Windows.Forms.FormStartPosition.Manual;
			this.Resize+=new EventHandler(OnResize);
			this.Move+=new EventHandler(OnMove);
			this.ResumeLayout(false);

		}

		#region Animation

		// Window must show slowly so user wouldn't be too distracted.

		private void OnAnimateTimer(object sender, EventArgs e)
		{
			switch(animateDirection) 
			{
				case AnimateDirection.Show:
					// The fade-in stops at inactiveOpacity, not 1. The last step jumps straight to
					// inactiveOpacity. For example, with step 0.1 and a target of 0.9, the opacity
					// runs 0.1, 0.2 and so on up to 0.8, and the next tick sets it to 0.9. The
					// shadow only follows the stepped values and is not set on that last tick.
					if(Opacity+opacityAnimateStep<inactiveOpacity) 
					{
						Opacity+=opacityAnimateStep;

						if(desktopPopupWindowShadow!=null) 
						{
							desktopPopupWindowShadow.Opacity+=opacityAnimateStep;
						}

						
					}
					else 
					{
						// We got to inactive opacity, stop timer, and 
						// enable hide timer which will close this window
						// after some time passes

						animateTimer.Enabled=false;

						Opacity=inactiveOpacity;

						// Enable timer that will hide window after
						// specified amount of seconds

						hideTimer.Interval=1000*delay;
						hideTimer.Enabled=true;
					}
					break;
				case AnimateDirection.Hide:
					// Setting this flag tells the close timer not to close 
					// this form while it is still fading out

					isHiding=true;

					// Hide window slowly by decreasing opacity

					if(Opacity-opacityAnimateStep>0d) 
					{
						Opacity-=opacityAnimateStep;

						if(desktopPopupWindowShadow!=null) 
						{
							desktopPopupWindowShadow.Opacity-=opacityAnimateStep;
						}
					}
					else 
					{
						// Opacity reached 0, hide completely

						animateTimer.Enabled=false;

						Opacity=0;

						if(desktopPopupWindowShadow!=null) 
						{
							desktopPopupWindowShadow.Opacity=0;
						}

						DisableTimers();
						base.Hide();

						if(desktopPopupWindowShadow!=null) 
						{
							desktopPopupWindowShadow.Dispose();
						}

						// Enable close timer - timer that will close this form after this Hide operation

						closeTimer.Enabled=true;

						// Set flag to false

						isHiding=false;
					}
					break;
			}
		}

		private void OnHideTimer(object sender, EventArgs e)
		{
			// User might have moved mouse arround for some time... Don't bother. Just don't hide
			// this control (and shadow form) until user moved mouse outside
			// of controls area.
			//
			// This is similar to MenuBar or StatusBarPanel text logic how they show full text

			hideTimer.Enabled=false;

			// Cursor.Position is in screen coordinates, so the test uses the form's screen bounds
			// rather than ClientRectangle.
			Rectangle rect=new Rectangle(Location,Size);

			// As long as mouse pointer is over this window 
			// or user pressed mouse button do not hide this window
			if(!rect.Contains(Cursor.Position) && !mouseDown && !popupMenuVisible) 
			{
				// Mouse is out of window, hide window
				Hide();
			}
			else
			{
				// Continue waiting until user moves mouse out of this window boundaries

				hideTimer.Interval=100;
				hideTimer.Enabled=true;
			}
		}

		// This timer is set whenever the window has been hidden. It closes
		// this form one second later, unless an event handler is still
		// executing or the window is still fading out.

		private void OnCloseTimer(object sender, System.EventArgs e)
		{
			// Close form and free up memory

			closeTimer.Enabled=false;

			// Close is put off while a click handler is still running or the fade-out is still
			// under way. This timer then checks again every second until both flags are clear.
			if(!executingEvent && !isHiding) 
			{
				Close();
			}
			else
			{
				// Continue waiting until event handler execution finishes

				closeTimer.Enabled=true;
			}
		}

		#endregion Animation

		// Timer that monitors whether user moved mouse into or
		// outside of this window

		private void OnMonitorMouseLeaveTimerTick(object sender, EventArgs e)
		{
			// This polls the cursor every 100 ms instead of relying on MouseLeave. Child controls
			// such as TextLink would otherwise raise a leave on the form when the cursor enters
			// them. Enter and leave fire only when the state changes.
			bool mouseOverClientRectangle=ClientRectangle.Contains(PointToClient(Cursor.Position));

			if(mouseOverClientRectangle!=mouseOverControl) 
			{
				mouseOverControl=mouseOverClientRectangle;

				if(mouseOverControl) 
				{
					MouseEntered();
				}
				else 
				{
					MouseLeft();
				}
			}
		}

		#region Hide

		public void Hide() { Hide(false); }

		public void Hide(bool noReturn) 
		{
			// Disable hide timer

			hideTimer.Enabled=false;

			// With noReturn, the popup is being dismissed by a click. Buttons and link styling are
			// switched off so the fading window no longer looks clickable, and mouse tracking
			// stops so MouseEntered cannot bring it back.
			if(noReturn==true) 
			{
				// Mouse pointer won't return in this control
				// So disable monitor mouse leave timer
				// and disable stuff that alerts user with
				// fact that this is a clickable link

				monitorMouseLeaveTimer.Enabled=false;

				customButton1.Enabled=false;
				customButton2.Enabled=false;
				closeButton.Enabled=false;
				menuButton.Enabled=false;

				TextLink.LinkBehavior=LinkBehavior.NeverUnderline;

				TextLink.MouseEnter-=new EventHandler(TextLink_MouseEnter);
				TextLink.MouseLeave-=new EventHandler(TextLink_MouseLeave);
			}

			// Handle animation

			if(animate==true) 
			{
				// Set this property so that animation event handler will
				// perform proper functions

				animateDirection=AnimateDirection.Hide;

				// Enable animation timer - start animating window

				animateTimer.Enabled=true;
			}
			else 
			{
				DisableTimers();
				base.Hide();

				if(desktopPopupWindowShadow!=null) 
				{
					desktopPopupWindowShadow.Dispose();
				}

				// Enable close timer - timer that will close this form after this Hide operation

				closeTimer.Enabled=true;
			}
		}

		#endregion Hide

		#region Resize and move

		private void OnMove(object sender, System.EventArgs e)
		{
			if(desktopPopupWindowShadow!=null) 
			{
				desktopPopupWindowShadow.ShowRect=RectangleToScreen(ClientRectangle);
			}
		}

		private void OnResize(object sender, System.EventArgs e)
		{
			if(desktopPopupWindowShadow!=null) 
			{
				desktopPopupWindowShadow.ShowRect=RectangleToScreen(ClientRectangle);
			}
		}

		#endregion Resize and move

		#region MouseEnter/Leave

		protected void MouseEntered() 
		{
			// If mouse entered this window while window was hiding
			// (i.e. fading away) don't hide this window again. Enable hide timer so that window lives
			// longer

			// Mouse entered this window -> stop hiding window

			if(animateTimer.Enabled) 
			{
				animateTimer.Enabled=false;

				// If mouse pointer enter this window when window is hiding
				// immediatelly show as if the mouse pointer did not enter
				// this window

				if(animateDirection==AnimateDirection.Hide) 
				{
					hideTimer.Enabled=false;
					hideTimer.Interval=100;
					hideTimer.Enabled=true;
				}

				// If mouse pointer enter this window when window is showing
				// set timer so that window would hide after x seconds
				// passed

				if(animateDirection==AnimateDirection.Show && !hideTimer.Enabled) 
				{
					hideTimer.Interval=1000*delay;
					hideTimer.Enabled=true;
				}
			}

			// Only the animated mode changes opacity. Without animation, the window stays at its
			// default opacity.
			if(animate==true) 
			{
				Opacity=1;

				if(desktopPopupWindowShadow!=null) 
				{
					desktopPopupWindowShadow.Opacity=1;
				}
			}
		}

		protected void MouseLeft() 
		{
			// Mouse pointer left this window, restore inactive opacity

			if(animate==true) 
			{
				Opacity=inactiveOpacity;

				if(desktopPopupWindowShadow!=null) 
				{
					desktopPopupWindowShadow.Opacity=inactiveOpacity;
				}
			}

			// Restore cursor

			Cursor=Cursors.Default;
		}

		#endregion MouseEnter/Leave

		#region Mouse handling

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp (e);

			mouseDown=false;
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove (e);

			// Move popup capability

			if(mouseDown && canBeMoved==true) 
			{
				// Move window around, this is the only process how
				// we might prolong this window, whilst user decides
				// what to do

				int x=Cursor.Position.X-mouseDownAt.X;
				// mouseDownAt is the cursor offset inside the window. Subtracting it keeps the
				// grab point under the cursor while dragging.
				int y=Cursor.Position.Y-mouseDownAt.Y;

				if(x!=Left || y!=Top) 
				{
					// Don't allow window to move outside screen

					// Left
					if(x<SystemInformation.WorkingArea.Left) 
					{
						Left=SystemInformation.WorkingArea.Left;
					} 
					// Right
					else if(x+Width>SystemInformation.WorkingArea.Right) 
					{
						Left=SystemInformation.WorkingArea.Right-Width;
					}
					else 
					{
						Left=x;
					}

					// Top
					if(y<SystemInformation.WorkingArea.Top) 
					{
						Top=SystemInformation.WorkingArea.Top;
					} 
					// Bottom
					else if(y+Height>SystemInformation.WorkingArea.Bottom) 
					{
						Top=SystemInformation.WorkingArea.Bottom-Height;
					}
					else 
					{
						Top=y;
					}
				}
			}
		}

		#endregion Mouse handling

		#region Drawing

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint (e);

			// Draw caption

			Rectangle captionRect=new Rectangle(0,1,Width-1,8);
			DrawCaption(e.Graphics,captionRect);

			// Draw background

			Rectangle rect=new Rectangle(0,9,Width-1,Height-10);
			DrawGradientRect(e.Graphics,rect,backgroundGradientColors);

			// Draw icon or image

			DrawIconOrImage(e.Graphics,new Point(4,14),icon,image);

			// Draw border

			using(Pen borderPen=new Pen(borderColor,1f)) 
			{
				e.Graphics.DrawRectangle(borderPen,0,0,Width-1,Height-1);
			}
		}
		
		protected virtual void DrawCaption(Graphics g,Rectangle rect) 
		{
			// Backup graphics clip, alter it and restore later
			Region regionBackup=g.Clip.Clone();
			g.Clip=new Region(rect);

			try 
			{
				// Draw gradient rectangle

				DrawGradientRect(g,rect,sizeGripGradientColors);

				// Draw nine "..." thingies that look classic and suggest
				// that user can drag this window arround

				int x=rect.Left+(rect.Width/2)-18;
				int y=rect.Top+2;

				Brush darkBrush=new SolidBrush(Color.FromArgb(40,51,71));
				Brush midBrush=new SolidBrush(Color.FromArgb(97,116,152));
				Brush lightBrush=new SolidBrush(Color.FromArgb(249,249,251));

				// Save memory - pre-create all rectangles

				try 
				{
                    Rectangle darkRect=new Rectangle(new Point(x,y),new Size(2,2));
                    Rectangle midRect=new Rectangle(new Point(x+1,y+1),new Size(1,1));
                    Rectangle lightRect=new Rectangle(new Point(x+1,y+1),new Size(2,2));

					// Each dot is drawn dark, then light over its lower right, then a 1 px mid
					// pixel, so the order of the fills matters.
					for(int i=0;i<9;i++) 
					{
						g.FillRectangle(darkBrush,darkRect);
						g.FillRectangle(lightBrush,lightRect);
						g.FillRectangle(midBrush,midRect);

						darkRect.Offset(4,0);
						midRect.Offset(4,0);
						lightRect.Offset(4,0);
					}
				}
				finally 
				{
					darkBrush.Dispose();
					midBrush.Dispose();
					lightBrush.Dispose();
				}
			}
			finally 
			{
				// Restore graphics clip

				g.Clip=regionBackup;
			}
		}
		
		private void DrawGradientRect(Graphics g,Rectangle rect,GradientColors gradientColors)
		{
			using(LinearGradientBrush lgb=new LinearGradientBrush(rect,
					  gradientColors.Color1,gradientColors.Color2,90F)) 
			{
				g.FillRectangle(lgb,rect);
			}
		}

		private void DrawIconOrImage(Graphics g,Point topLeft,System.Drawing.Icon icon,Image image)
		{
			if(icon==null && image==null) return;

			// The icon wins when both an icon and an image are set.
			int width=icon!=null ? icon.Width : image.Width;
			int height=icon!=null ? icon.Height : image.Height;

			// Images of 32 px or less are centred in a 32×32 cell. For example, a 16×16 icon is
			// offset by 8 px on each axis. Anything larger on either side is scaled into 32×32.
			if(width<=32 && height<=32) 
			{
				topLeft.X+=(16-width/2);
				topLeft.Y+=(16-height/2);

				if(icon!=null)
					g.DrawIconUnstretched(icon,new Rectangle(topLeft,icon.Size));
				else if(image!=null)
					g.DrawImageUnscaled(image,new Rectangle(topLeft,image.Size));
			}
			else 
			{
				if(icon!=null)
					g.DrawIcon(icon,new Rectangle(topLeft,new Size(32,32)));
				else if(image!=null) 
					g.DrawImage(image,new Rectangle(topLeft,new Size(32,32)));
			}
		}

		#endregion Drawing

		#region Notification events

		private void TextLink_MouseEnter(object sender, EventArgs e)
		{
			if(textBehavior==TextBehavior.AlwaysUnderline || textBehavior==TextBehavior.MouseOverUnderline) 
			{
				TextLink.LinkBehavior=LinkBehavior.AlwaysUnderline;
			}
		}

		private void TextLink_MouseLeave(object sender, EventArgs e)
		{
			switch(textBehavior) 
			{
				case TextBehavior.AlwaysUnderline:
					TextLink.LinkBehavior=LinkBehavior.AlwaysUnderline;
					break;
				case TextBehavior.NeverUnderline:
					TextLink.LinkBehavior=LinkBehavior.NeverUnderline;
					break;
				case TextBehavior.MouseOverUnderline:
					TextLink.LinkBehavior=LinkBehavior.HoverUnderline;
					break;
			}
		}

		#endregion Notification events

		#region Click events - close, menu, text link, custom buttons

		private void OnCloseButtonClick(object sender, EventArgs e)
		{
			// Close immediatelly

			DisableTimers();
			// Closes without fading: the window is hidden at once, Closed is raised, and disposal
			// waits for closeTimer.
			base.Hide();

			if(desktopPopupWindowShadow!=null) 
			{
				desktopPopupWindowShadow.Dispose();
			}

			// The flag is set around the event call so that the close timer cannot dispose this
			// form while a handler is still using it. The close timer is only started after the
			// handler returns.
			executingEvent=true;
			OnClosed();
			executingEvent=false;

			closeTimer.Enabled=true;
		}

		private void OnMenuButtonClick(object sender, EventArgs e)
		{
			// Show menu and check user selection

			PopupMenu.PopupMenu menu=new PopupMenu.PopupMenu();
			menu.GradientColors=this.backgroundGradientColors;
			menu.BorderColor=this.borderColor;
			menu.HighlightColor=this.highlightColor;
			menu.SelectedColor=this.selectColor;

			menu.MenuCommands.Copy(this.menuCommandCollection);

			// TrackPopup blocks until the user picks an item or dismisses the menu. While it runs,
			// mouse-leave tracking is paused and popupMenuVisible stops OnHideTimer from hiding
			// the window under the open menu.
			monitorMouseLeaveTimer.Enabled=false;
			popupMenuVisible=true;

			MenuItem item=menu.TrackPopup(PointToScreen(new Point(menuButton.Left,menuButton.Top+menuButton.Height)));

			popupMenuVisible=false;

			menuButton.ResetStayDown();
			monitorMouseLeaveTimer.Enabled=true;

			if(item!=null) 
			{
				// The index is looked up in the menu's own copy of the commands, which was filled
				// from menuCommandCollection. It therefore matches the order of
				// MenuCommandCollection.
				int index=menu.MenuCommands.IndexOf(item);
				
				// Hide this window
				
				Hide(true);

				// Call events if this form is not disposed yet
				
				executingEvent=true;
				OnMenuItemClick(new MenuEventArgs(index));
				executingEvent=false;
			}
		}

		private void OnCustomButton1Clicked(object sender, EventArgs e)
		{
			Hide(true);

			executingEvent=true;
			OnCustomButton1Click();
			executingEvent=false;
		}

		private void OnCustomButton2Clicked(object sender, EventArgs e)
		{
			Hide(true);

			executingEvent=true;
			OnCustomButton2Click();
			executingEvent=false;
		}

		private void OnTextLinkClick(object sender, EventArgs e)
		{
			Hide(true);

			executingEvent=true;
			OnTextClick();
			executingEvent=false;
		}

		#endregion Click events - close, menu, text link, custom buttons

		#endregion Methods

		#region Events

		public event EventHandler Closed;
		public event MenuEventHandler MenuItemClick;
		public event EventHandler TextClick;
		public event EventHandler CustomButton1Click;
		public event EventHandler CustomButton2Click;

		protected virtual void OnClosed()
		{
			if(Closed!=null) 
			{
				Closed(this,EventArgs.Empty);
			}
		}

		protected virtual void OnCustomButton1Click()
		{
			if(CustomButton1Click!=null) 
			{
				CustomButton1Click(this,EventArgs.Empty);
			}
		}

		protected virtual void OnCustomButton2Click()
		{
			if(CustomButton2Click!=null) 
			{
				CustomButton2Click(this,EventArgs.Empty);
			}
		}

		private void OnMenuItemClick(MenuEventArgs e)
		{
			if(MenuItemClick!=null) 
			{
				MenuItemClick(this,e);
			}
		}

		protected virtual void OnTextClick()
		{
			if(TextClick!=null) 
			{
				TextClick(this,EventArgs.Empty);
			}
		}

		#endregion Events

		#region Properties

		private enum AnimateDirection
		{
			Show,
			Hide
		}

		private DesktopPopupWindowShadow desktopPopupWindowShadow;
		private bool mouseOverControl;

		// Fade in, fade out

		private AnimateDirection animateDirection=AnimateDirection.Show;

		private bool animate=true;
		public bool Animate 
		{
			get  { return animate; }
			set  { animate=value; }
		}

		private int delay=5;
		public int Delay 
		{
			get  { return delay; }
			set  { delay=value; }
		}

		private double inactiveOpacity=0.9;
		public double InactiveOpacity
		{
			get  { return inactiveOpacity; }
			set  { inactiveOpacity=value; }
		}

		private double opacityAnimateStep=0.1;

		// Shadow

		private bool shadow=false;
		public bool Shadow
		{
			get  { return shadow; }
			set 
			{
				if(value!=shadow) 
				{
					shadow=value;
				}
			}
		}

		// Colors

		private Color borderColor=Color.FromArgb(0,0,128); // dark blue
		public Color BorderColor
		{
			get  { return borderColor; }
			set  { borderColor=value; }
		}

		private GradientColors backgroundGradientColors=new GradientColors(Color.FromArgb(214,231,252),Color.FromArgb(168,198,238)); // light blue
		public GradientColors BackgroundGradientColors
		{
			get  { return backgroundGradientColors; }
			set  { backgroundGradientColors=value; }
		}

		private GradientColors sizeGripGradientColors=new GradientColors(Color.FromArgb(89,135,214),Color.FromArgb(14,66,156)); // darker blue
		public GradientColors SizeGripGradientColors
		{
			get  { return sizeGripGradientColors; }
			set  { sizeGripGradientColors=value; }
		}

		// Misc

		private bool canBeMoved=true;
		public bool CanBeMoved
		{
			get  { return canBeMoved; }
			set  { canBeMoved=value; }
		}
	
		private Rectangle closeButtonRect=Rectangle.Empty;
		private Color closeButtonHighlightedColor=Color.FromArgb(255,238,194); // lovely yellow / orange
		private Color closeButtonSelectedColor=Color.FromArgb(254,128,62); // lovely yellow / orange
		
		private Icon icon=null;
		public Icon Icon
		{
			get  { return icon; }
			set 
			{
				if(value!=icon) 
				{
					icon=value;
				}
			}
		}
	
		// Set either icon or image... Images up to 32x32 pixels are drawn
		// centered and unstretched, larger ones are scaled down to 32x32

		private Image image=null;

		public Image Image
		{
			get  { return image; }
			set 
			{
				if(value!=image) 
				{
					image=value;
				}
			}
		}
			
		private bool mouseDown=false;
		private Point mouseDownAt=Point.Empty;

		// Timers

		private Timer animateTimer=new Timer();
		private Timer hideTimer=new Timer();
		private Timer monitorMouseLeaveTimer=new Timer();
		private Timer closeTimer=new Timer();

		// Text

		private TextBehavior textBehavior=TextBehavior.MouseOverUnderline;
		public TextBehavior TextBehavior
		{
			get  { return textBehavior; }
			set  { textBehavior=value; }
		}
	
		private string text="";
		public string Text
		{
			get  { return text; }
			set  { text=value; }
		}

		private ContentAlignment textAlign=ContentAlignment.MiddleCenter;

		public ContentAlignment TextAlign
		{
			get  { return textAlign; }
			set  { textAlign=value; }
		}

		// Buttons

		private MenuItemCollection menuCommandCollection=new MenuItemCollection();
		public MenuItemCollection MenuCommandCollection
		{
			get  { return menuCommandCollection; }
		}

		private bool popupMenuVisible=false;

		private bool isHiding=false;
		private bool executingEvent=false;

		private Color highlightColor=Color.FromArgb(255,238,194);
		public Color HighlightColor
		{
			get  { return highlightColor; }
			set  { highlightColor=value; }
		}

		private Color selectColor=Color.FromArgb(254,128,62);
		public Color SelectColor
		{
			get  { return selectColor; }
			set  { selectColor=value; }
		}

		private bool topMost=true;
		private HoverButton closeButton=new HoverButton();
		private HoverButton menuButton=new HoverButton();
		private HoverButton customButton1=new HoverButton();
		private HoverButton customButton2=new HoverButton();

		public HoverButton CloseButton
		{
			get  { return closeButton; }
		}

		public HoverButton MenuButton
		{
			get  { return menuButton; }
		}

		public HoverButton CustomButton1
		{
			get  { return customButton1; }
		}

		public HoverButton CustomButton2
		{
			get  { return customButton2; }
		}

		#endregion Properties
	}
}
