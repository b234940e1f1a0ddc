using System;

namespace Wisej.Hybrid.Shared.TabBar
{
	/// <summary>
	/// Provide data for the <see cref="TabBar.TabSelecting"/> and <see cref="TabBar.TabSelected"/> control.
	/// </summary>
	[ApiCategory("UI")]
	public class TabSelectedEventArgs : EventArgs
	{
		/// <summary>
		/// Create a new instance of <see cref="TabSelectedEventArgs"/>.
		/// </summary>
		/// <param name="tab">tab selected</param>
		public TabSelectedEventArgs(TabBarItem tab)
		{
			// The tab is stored by reference, so handlers see and can change the same instance
			// held by the tab bar.
			this.SelectedTabBarItem = tab;
		}

		/// <summary>
		/// Gets the tab selected.
		/// </summary>
		public TabBarItem SelectedTabBarItem { get;  internal set; }

	}
}
