// Stand-in for the Wisej.Web.Ext.BingWallpaper extension: a component that puts a daily picture behind a control; headless, no picture is fetched.
using System.ComponentModel;

namespace Wisej.Web.Ext.BingWallpaper
{
    public class BingWallpaper : Component
    {
        public BingWallpaper()
        {
        }

        public BingWallpaper(IContainer container)
        {
            container?.Add(this);
        }

        public Control Control { get; set; }

        public int RotationInterval { get; set; }

        public string Market { get; set; }

        public bool Enabled { get; set; } = true;
    }
}
