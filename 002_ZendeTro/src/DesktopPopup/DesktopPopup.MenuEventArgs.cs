using System;
using System.Windows.Forms;

namespace ZendeTro.DesktopPopup
{
	/// <summary>
	/// Contains the data for custom buttons clicks
	/// </summary>
	public class MenuEventArgs : System.EventArgs
	{
		/// <summary>
		/// Set only in the constructor, so handlers cannot change the reported button.
		/// </summary>
		int index;

		/// <summary>
		/// Creates a new MenuEventArgs class
		/// </summary>
		/// <param name="index">button's index</param>
		public MenuEventArgs(int index)
		{
			this.index = index;
		}

		/// <summary>
		/// Gets the index of the clicked button
		/// </summary>
		public int Index
		{
			get { return this.index; }
		}
	}
}
