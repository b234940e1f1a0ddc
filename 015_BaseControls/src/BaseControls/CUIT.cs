/*
 * User control that adds only a public AutoMask flag, false by default.
 */
using Wisej.Web;

namespace BaseControls
{
	public class CUIT : UserControl
	{
		public bool AutoMask = false;
	}
}
