namespace libPrintDocuments.Properties
{
    /// <summary>
    /// Strongly-typed access to Resources.resx (the A4 / landscape pictures are blank placeholders).
    /// </summary>
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("libPrintDocuments.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static global::System.Drawing.Bitmap A4
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("A4"); }
        }

        internal static global::System.Drawing.Bitmap A4_LANDSCAPE
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("A4_LANDSCAPE"); }
        }
    }
}
