namespace Fenravia.InventorToolkit.iLogic.Properties
{
    /// <summary>The part's resources, as the Resources designer writes them.</summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("Fenravia.InventorToolkit.iLogic.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static global::System.Globalization.CultureInfo Culture { get; set; }

        internal static global::System.Drawing.Bitmap ico16Flag => (global::System.Drawing.Bitmap)ResourceManager.GetObject("ico16Flag", Culture);
        internal static global::System.Drawing.Bitmap ico32Flag => (global::System.Drawing.Bitmap)ResourceManager.GetObject("ico32Flag", Culture);
        internal static global::System.Drawing.Bitmap ico16Gen => (global::System.Drawing.Bitmap)ResourceManager.GetObject("ico16Gen", Culture);
        internal static global::System.Drawing.Bitmap ico32Gen => (global::System.Drawing.Bitmap)ResourceManager.GetObject("ico32Gen", Culture);
    }
}
