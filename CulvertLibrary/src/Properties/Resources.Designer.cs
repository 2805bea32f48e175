namespace CulvertLibrary.Properties
{
    /// <summary>
    /// The library's own resources (Resources.resx), read through one ResourceManager.
    /// </summary>
    internal static class Resources
    {
        private static System.Resources.ResourceManager resourceMan;

        internal static System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                {
                    resourceMan = new System.Resources.ResourceManager("CulvertLibrary.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        /// <summary>
        /// The licence agreement shown by FrmAbout, as RTF.
        /// </summary>
        internal static string EULA
        {
            get { return ResourceManager.GetString("EULA"); }
        }
    }
}
