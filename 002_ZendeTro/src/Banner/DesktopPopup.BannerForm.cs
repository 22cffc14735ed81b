/*
 * A borderless, always-on-top, 95%-opaque popup centred on screen that shows a message and a web
 * link, then closes itself after five seconds or on a double-click. The form paints itself in its
 * Paint handler: a gradient strip with a dotted grip across the top, a gradient background below
 * it, and a dark one-pixel border. Its Text property is routed to the message label.
 */
namespace ZendeTro.Banner
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Drawing.Text;
	using System.Drawing.Drawing2D;
	using System.Windows.Forms;
	using System.Timers;

	internal class BannerForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Elapsed is marshalled onto the form's thread through SynchronizingObject, so Close in
		/// the handler runs on the UI thread.
		/// </summary>
		private System.Timers.Timer CloseTimer;
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.ImageList ImageList;
		private System.Windows.Forms.LinkLabel WebSiteHyperLink;
		private System.Windows.Forms.Label BannerLabel;
		private ZendeTro.Drawing.GradientColors backgroundGradientColors = new ZendeTro.Drawing.GradientColors(Color.FromArgb(214, 231, 252), Color.FromArgb(168, 198, 238));
		private ZendeTro.Drawing.GradientColors splitterGradientColors = new ZendeTro.Drawing.GradientColors(Color.FromArgb(89, 135, 214), Color.FromArgb(14, 66, 156));

		public BannerForm()
		{
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}

			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(BannerForm));
			this.CloseTimer = new System.Timers.Timer();
			this.ImageList = new System.Windows.Forms.ImageList(this.components);
			this.BannerLabel = new System.Windows.Forms.Label();
			this.WebSiteHyperLink = new System.Windows.Forms.LinkLabel();
			((System.ComponentModel.ISupportInitialize)(this.CloseTimer)).BeginInit();
			this.SuspendLayout();
			// 
			// CloseTimer
			// 
			this.CloseTimer.Enabled = true;
			this.CloseTimer.Interval = 5000;
			this.CloseTimer.SynchronizingObject = this;
			this.CloseTimer.Elapsed += new System.Timers.ElapsedEventHandler(this.CloseTimer_Elapsed);
			// 
			// ImageList
			// 
			this.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
			this.ImageList.ImageSize = new System.Drawing.Size(34, 34);
			this.ImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageList.ImageStream")));
			this.ImageList.TransparentColor = System.Drawing.Color.Teal;
			// 
			// BannerLabel
			// 
			this.BannerLabel.BackColor = System.Drawing.Color.Transparent;
			this.BannerLabel.Location = new System.Drawing.Point(8, 20);
			this.BannerLabel.Name = "BannerLabel";
			this.BannerLabel.Size = new System.Drawing.Size(332, 32);
			this.BannerLabel.TabIndex = 0;
			this.BannerLabel.Text = "This is a evaluation version of the OutlookPanes control. You may use it for eval" +
				"uation purposes only.";
			this.BannerLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// WebSiteHyperLink
			// 
			this.WebSiteHyperLink.BackColor = System.Drawing.Color.Transparent;
			this.WebSiteHyperLink.Location = new System.Drawing.Point(88, 72);
			this.WebSiteHyperLink.Name = "WebSiteHyperLink";
			this.WebSiteHyperLink.Size = new System.Drawing.Size(172, 23);
			this.WebSiteHyperLink.TabIndex = 1;
			this.WebSiteHyperLink.TabStop = true;
			this.WebSiteHyperLink.Text = "www.controlvendor.example";
			this.WebSiteHyperLink.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.WebSiteHyperLink.Click += new System.EventHandler(this.WebSiteHyperLink_Click);
			// 
			// BannerForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(348, 116);
			this.Controls.Add(this.WebSiteHyperLink);
			this.Controls.Add(this.BannerLabel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "BannerForm";
			this.Opacity = 0.95;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Banner";
			this.TopMost = true;
			this.Load += new System.EventHandler(this.Banner_Load);
			this.DoubleClick += new System.EventHandler(this.Banner_DoubleClick);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.Banner_Paint);
			((System.ComponentModel.ISupportInitialize)(this.CloseTimer)).EndInit();
			this.ResumeLayout(false);
		}

		private void Banner_DoubleClick(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void CloseTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
		{
			// The timer repeats by default, so it is stopped first so that Elapsed does not call
			// Close again every five seconds.
			this.CloseTimer.Enabled = false;
			this.Close();
		}

		private void Banner_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			// splitter
			Rectangle splitterRect = new Rectangle(0, 1, this.Width - 1, 8);
			// The strip covers rows 1 to 8. The background starts at row 9 and ends one row above
			// the bottom edge, where the border is drawn.
			DrawSplitter(e.Graphics, splitterRect);

			// background
			Rectangle bckRect = new Rectangle(0, 9, this.Width - 1, this.Height - 10);
			DrawGradientRect(e.Graphics, bckRect, backgroundGradientColors);

			// border
			Pen penBorder = new Pen(Color.FromArgb(0, 0, 128), 1);
			e.Graphics.DrawRectangle(penBorder, 0, 0, this.Width - 1, this.Height - 1);
			penBorder.Dispose();
		}

		protected virtual void DrawSplitter(Graphics g, Rectangle rect)
		{
			// The clip is narrowed to the strip so nothing painted here spills outside it. The
			// saved clip is put back in the finally block, even if drawing throws.
			Region originalClip = g.Clip.Clone();
			g.Clip = new Region(rect);
			try
			{
				// full rect
				DrawGradientRect(g, rect, splitterGradientColors);

				// Dots
				int dotCenter = rect.Left + (int)(rect.Width/2) - 18;
				// Nine dots spaced 4 px apart span about 36 px, so starting 18 px left of the
				// middle centres the row. For example, with a rect width of 347 the dots start at
				// x = 155, about 18 px left of the middle at 173.
				int yPos = rect.Top + 2;

				Brush dot1brush = new SolidBrush( Color.FromArgb(40, 51, 71));
				Brush dot2brush = new SolidBrush( Color.FromArgb(97, 116, 152));
				Brush dot3brush = new SolidBrush( Color.FromArgb(249, 249, 251));
				try
				{
					Rectangle dot1 = new Rectangle(new Point(dotCenter, yPos), new Size(2, 2));
					Rectangle dot2 = new Rectangle(new Point(dotCenter + 1, yPos + 1), new Size(1, 1));
					Rectangle dot3 = new Rectangle(new Point(dotCenter + 1, yPos + 1), new Size(2, 2));
					for (int i = 0; i < 9; i++)
					{
						// The fill order gives the raised look: the dark square, then the light
						// square shifted one pixel down-right, then the mid-tone pixel where they
						// overlap.
						g.FillRectangle(dot1brush, dot1);
						g.FillRectangle(dot3brush, dot3);
						g.FillRectangle(dot2brush, dot2);

						dot1.Offset(4, 0);
						dot2.Offset(4, 0);
						dot3.Offset(4, 0);
					}
				}
				finally
				{
					dot1brush.Dispose();
					dot2brush.Dispose();
					dot3brush.Dispose();
				}
			}
			finally
			{
				g.Clip = originalClip;
			}
		}

		private void DrawGradientRect(Graphics g, Rectangle rect, ZendeTro.Drawing.GradientColors gradientColors)
		{
			// An angle of 90 runs the gradient from top (Color1) to bottom (Color2).
			using (Brush brush = new LinearGradientBrush(rect, gradientColors.Color1, gradientColors.Color2,	90))
				g.FillRectangle(brush, rect);
		}

		private void Banner_Load(object sender, System.EventArgs e)
		{
		}

		private void WebSiteHyperLink_Click(object sender, System.EventArgs e)
		{
			System.Diagnostics.Process.Start("iexplore.exe", "www.controlvendor.example");
		}

		/// <summary>
		/// This property has no override or new modifier, so it hides Form.Text. Through a
		/// BannerForm reference it sets the label; through a Form reference it sets the window
		/// caption.
		/// </summary>
		public string Text
		{
			get { return BannerLabel.Text; }
			set { BannerLabel.Text = value; }
		}		
	}
}
