using System;

namespace Wisej.Hybrid.Shared.Toolbar
{
	/// <summary>
	/// Provide data for the <see cref="Toolbar.ToolbarItemClicked"/> event.
	/// </summary>
	[ApiCategory("UI")]
	public class ToolbarItemClickedEventArgs : EventArgs
	{
		/// <summary>
		/// Create a new instance of <see cref="ToolbarItemClickedEventArgs"/>.
		/// </summary>
		/// <param name="toolbarItem">ToolbarButton selected</param>
		public ToolbarItemClickedEventArgs(ToolbarItem toolbarItem)
		{
			// The item is stored by reference, so handlers see and can change the same instance
			// held by the toolbar.
			this.ToolbarItem = toolbarItem;
		}

		/// <summary>
		/// Gets the ToolbarButton selected..
		/// </summary>
		public ToolbarItem ToolbarItem { get;  internal set; }

	}
}
