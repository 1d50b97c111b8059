using System.Drawing;
using System.Resources;

namespace WeltaRel.Properties
{
    /// <summary>The program's own resources (Resources.resx beside this file).</summary>
    internal static class Resources
    {
        private static ResourceManager resourceMan;

        internal static ResourceManager ResourceManager =>
            resourceMan ?? (resourceMan = new ResourceManager("WeltaRel.Properties.Resources", typeof(Resources).Assembly));

        /// <summary>The cursor shown while tracks are dragged out of the library.</summary>
        internal static Icon music_red => (Icon)ResourceManager.GetObject("music_red");
    }
}
