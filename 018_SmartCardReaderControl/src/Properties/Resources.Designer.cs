namespace SmartCardReaderControl.Properties
{
    /// <summary>
    /// Strongly-typed access to Resources.resx (the reader pictures are blank placeholders).
    /// </summary>
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("SmartCardReaderControl.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static global::System.Drawing.Bitmap ASCR_without_card
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("ASCR_without_card"); }
        }

        internal static global::System.Drawing.Bitmap ASCR_with_card
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("ASCR_with_card"); }
        }
    }
}
