using System;
using System.Collections;
using System.Windows.Forms;

namespace ZendeTro.DesktopPopup
{
	/// <summary>
	/// Handles the MenuItemClick events of DesktopPopup and DesktopPopupWindow.
	/// </summary>
	public delegate void MenuEventHandler(object sender, MenuEventArgs e);

	/// <summary>
	/// How the text of the DesktopPopup is underlined.
	/// </summary>
	public enum TextBehavior
	{
		AlwaysUnderline,
		NeverUnderline,
		MouseOverUnderline,
		OpaqueBackground
	}

	/// <summary>
	/// The colours of the DesktopPopup; Custom uses its BorderColor and gradient properties.
	/// </summary>
	public enum ColorScheme
	{
		Blue,
		Red,
		Green,
		Yellow,
		Purple,
		Orange,
		Gray,
		Custom
	}

	/// <summary>
	/// Where Show puts the DesktopPopup.
	/// </summary>
	public enum Position
	{
		Tray,
		CenterScreen,
		Manual,
		BottomRight
	}

	/// <summary>
	/// The menuitems shown by the menubutton of the DesktopPopup.
	/// </summary>
	public class MenuItemCollection : CollectionBase
	{
		public MenuItem this[int index]
		{
			get { return (MenuItem)List[index]; }
		}

		public int Add(MenuItem value)
		{
			return List.Add(value);
		}

		public int IndexOf(MenuItem value)
		{
			return List.IndexOf(value);
		}

		/// <summary>
		/// Adds the items of source to this collection.
		/// </summary>
		public void Copy(MenuItemCollection source)
		{
			foreach (MenuItem item in source)
			{
				Add(item);
			}
		}
	}
}
