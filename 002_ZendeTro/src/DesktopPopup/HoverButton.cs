using System;
using System.Windows.Forms;
using System.Drawing;
using System.Runtime.CompilerServices;

namespace ZendeTro.DesktopPopup
{
	/// <summary>
	/// This is used for the button on top of the title bar in the popup window.
	/// It simply paints a button that can be toggled up and down, like a toggle button, 
	/// and highlights the border when the mouse cursor hovers over it. 
	/// It also has the standard Click event found in all Controls.
	/// </summary>
	internal class HoverButton : Control
	{
		// custom flat button paint stuff
		private MouseButtons mouseButton = (MouseButtons)0;
		private bool mouseDown = false;
		private bool mouseWasDown = false;
		private bool mouseOver;
		private bool rememberMouseDown = true;
		private Color borderColor = Color.FromArgb(0, 0, 128);
		private Color highlightColor = Color.FromArgb(255, 238, 194);
		private Color selectColor = Color.FromArgb(254, 128, 62);
		private Image image;
		private EventHandler clickHandler;

		private bool stayDown;
		private bool isDown;

		/// <summary>
		/// Default constructor. 
		/// </summary>
		public HoverButton()
		{
			InternalConstruct(null);
		}
		
		/// <summary>
		/// Constructor that takes the Image to use as a parameter.
		/// </summary>
		/// <param name="image">the Image to use as the button's image</param>
		public HoverButton(Image image)
		{
			InternalConstruct(image);
		}

		public bool StayDown
		{
			get { return stayDown; }
			set { stayDown = value; }
		}

		public void ResetStayDown()
		{
			this.isDown = false;
			this.Invalidate();
		}


		/// <summary>
		/// The color to be used as the highlight when the mouse cursor
		/// hovers over the button.
		/// </summary>
		public Color HighlightColor
		{
			get { return highlightColor; }
			set { highlightColor = value; }
		}

		public Color SelectColor
		{
			get { return selectColor; }
			set { selectColor = value; }
		}

		/// <summary>
		/// The image to use as the button's image.
		/// </summary>
		public Image Image
		{
			get { return image; }
			set 
			{ 
				if(value != image)
				{
					image = value;
					Invalidate();
				}
			}
		}

		public bool RememberMouseDown
		{
			get { return rememberMouseDown; }
			set { this.rememberMouseDown = value; }
		}

		private void InternalConstruct(Image image)
		{
			this.image = image;
			// All drawing happens in OnPaint and is buffered to avoid flicker.
			// SupportsTransparentBackColor must be set before BackColor becomes Transparent, or
			// that assignment throws.
			this.SetStyle(ControlStyles.DoubleBuffer |
				ControlStyles.AllPaintingInWmPaint |
				ControlStyles.SupportsTransparentBackColor |
				ControlStyles.UserPaint, 
				true);
			// Rapid presses arrive as separate clicks rather than a double-click, and the button
			// never takes focus.
			this.SetStyle(ControlStyles.StandardDoubleClick, false);
			this.SetStyle(ControlStyles.Selectable, false);
			this.BackColor	= Color.Transparent;
		}
		
		protected override void OnMouseDown(MouseEventArgs e)
		{
			// Only the first button pressed is recorded, so a second button pressed while one is
			// held does not replace it.
			if (!this.mouseDown)
			{
				this.mouseOver = true;
				this.mouseButton = e.Button;
				this.mouseDown = true;
				this.Invalidate();
			}

			base.OnMouseDown (e);
		}
		
		protected override void OnMouseUp(MouseEventArgs e)
		{
			// Only releasing the button that started the press ends it. Releasing any other button
			// takes capture again so the original button's release still reaches this control.
			if (e.Button == this.mouseButton)
			{
				this.mouseOver = false;
				this.mouseDown = false;

				// Once set, this keeps the idle state painted with the frame and highlight.
				if (this.rememberMouseDown)
				{
					this.mouseWasDown = true;
				}

				// The pressed look is kept until ResetStayDown is called or the press ends outside
				// the button.
				if (this.stayDown)
				{
					this.isDown = true;
				}

				this.Invalidate();

				// Click fires only when the cursor is inside the bounds at release. Releasing
				// outside cancels the click and, with StayDown, drops the kept pressed look.
				if (this.ClientRectangle.Contains(
					this.PointToClient(Cursor.Position)))
				{
					this.OnClick();
				}
					//reset isDown
				else if (this.stayDown)
				{
					this.isDown = false;
					this.Invalidate();
				}

			}
			else
			{
				this.Capture = true;
			}

			base.OnMouseUp (e);
		}
		
		protected override void OnMouseMove(MouseEventArgs e)
		{
			// While the mouse is captured, moves arrive even outside the bounds, so hover is
			// recomputed here instead of relying only on enter and leave.
			bool newMouseOver = this.ClientRectangle.Contains(
				new Point(e.X, e.Y));
			if (newMouseOver	!= this.mouseOver)
			{
				this.mouseOver = newMouseOver;
				this.Invalidate();
			}

			base.OnMouseMove (e);
		}
		
		protected override void OnMouseEnter(EventArgs e)
		{
			this.mouseOver = true;
			this.Invalidate();
			base.OnMouseEnter (e);
		}
		
		protected override void OnMouseLeave(EventArgs e)
		{
			this.mouseOver = false;
			this.Invalidate();
			base.OnMouseLeave (e);
		}
		
		protected override void OnPaint(PaintEventArgs e)
		{
			if(!this.Enabled)
			{
				if (this.image != null)
				{
					Point drawPt = new Point(	this.Width/2 - image.Width/2,
												this.Height/2 - image.Height/2);
					// Images up to 16x16 are centred at their own size. For example, a 16x16 image
					// on a 24x24 button is drawn at (4,4). Larger images are scaled to 16x16.
					if (image.Width <= 16 && image.Height <= 16)
					{
						e.Graphics.DrawImageUnscaled(this.image, drawPt);
					}
					else
					{
						e.Graphics.DrawImage(this.image,
							new Rectangle(drawPt, new Size(16,16)) );
					}
				}
			}
			else
			{
				if (this.mouseOver || this.isDown)
				{
					// The frame uses Width-1 and Height-1 because DrawRectangle covers one extra
					// pixel. The fill starts at 1,1 and is two pixels smaller so it stays inside
					// the frame.
					using (Pen lineShadow = new Pen(borderColor, 1.0F))
					{	e.Graphics.DrawRectangle(lineShadow,0,0, Width-1,Height-1);	}


					// Hover alone uses HighlightColor. A held press or a kept pressed state uses
					// SelectColor.
					if (!this.mouseDown && !this.isDown)
					{
						using (Brush highlight = new SolidBrush(highlightColor))
						{	e.Graphics.FillRectangle(highlight, 1,1,Width-2,Height-2);	}
					}
					else
					{
						using (Brush select = new SolidBrush(this.selectColor))
						{	e.Graphics.FillRectangle(select, 1,1,Width-2,Height-2);	}
					}
				}
				else
				{
					if (this.mouseDown || this.mouseWasDown)
					{
						using (Pen lineShadow = new Pen(borderColor, 1.0F))
						{	e.Graphics.DrawRectangle(lineShadow,0,0, Width-1,Height-1);	}

						using (Brush highlight = new SolidBrush(highlightColor))
						{	e.Graphics.FillRectangle(highlight, 1,1,Width-2,Height-2);	}
					}
				}
			
			
				if (this.image != null)
				{
					Point drawPt = new Point(	this.Width/2 - image.Width/2,
												this.Height/2 - image.Height/2);
					if (image.Width <= 16 && image.Height <= 16)
					{
						e.Graphics.DrawImageUnscaled(this.image, drawPt);
					}
					else
					{
						e.Graphics.DrawImage(this.image,
							new Rectangle(new Point(2,2), new Size(16,16)) );
					}
				}
			}

			base.OnPaint (e);
		}


		#region ----------- Events ------------

		/// <summary>
		/// Calls only the handlers added through this class's Click accessors.
		/// </summary>
		protected void OnClick()
		{
			if (clickHandler != null)
			{clickHandler(this, EventArgs.Empty);}
		}

		public event EventHandler Click
		{
			// Add and remove lock on the instance, so concurrent subscriptions do not lose
			// handlers.
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {	clickHandler += value;	}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {clickHandler -= value;}
		}
		#endregion


	}
}
