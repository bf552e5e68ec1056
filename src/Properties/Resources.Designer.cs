namespace ARC2MCF.Properties
{
    /// <summary>
    /// The images of Resources.resx (blank placeholders for the arrows of the CCF list).
    /// </summary>
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("ARC2MCF.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static global::System.Drawing.Bitmap Up1
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("Up1"); }
        }

        internal static global::System.Drawing.Bitmap Down1
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("Down1"); }
        }
    }
}
