namespace ImportazioneGenerica.Properties
{
    /// <summary>
    /// Strongly-typed access to Resources.resx (the key picture is a blank placeholder).
    /// </summary>
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("ImportazioneGenerica.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        /// <summary>Drawn on the header of a key column of the import grid.</summary>
        internal static global::System.Drawing.Bitmap key
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("key"); }
        }
    }
}
