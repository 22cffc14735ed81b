using System;
using System.Drawing.Design;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.ComponentModel.Design.Serialization;

namespace ZendeTro.DesktopPopup.Design
{
	internal class DesktopPopupDesigner : ComponentDesigner
	{
		public DesktopPopupDesigner() : base()
		{
		}
		public override System.ComponentModel.Design.DesignerVerbCollection Verbs
		{
			get
			{
				try
				{
					DesignerVerb[] verbs = new DesignerVerb[] {new DesignerVerb("P&opup", new EventHandler(this.Popup))};
					return new DesignerVerbCollection(verbs);
				}
				catch
				{
					return base.Verbs;
				}
			}
		}
		private void Popup(object sender, EventArgs e)
		{
			DesktopPopup popup = (DesktopPopup)this.Component;
			popup.Show();
		}
	}
}
