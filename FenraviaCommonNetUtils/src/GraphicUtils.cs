using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace Fenravia.Common.NetUtils
{
    public static class GraphicUtils
    {
        /// <summary>
        /// Get icon that has an code URI address that relative to project solution
        /// </summary>
        /// <param name="iconName">ex:DemoApp.Resources.MyIcon.ico | TestNs.Img.Logo.jpg </param>
        /// <returns></returns>
        public static Icon GetEmbeddedIcon(string iconName)
        {
            try
            {
                return new Icon(System.Reflection.Assembly.GetCallingAssembly().GetManifestResourceStream(iconName));
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                return null;
            }
        }
        /// <summary>
        /// Get current primary screen windows scaling factor
        /// </summary>
        /// <returns></returns>
        public static int GetWindowsScaling()
        {
            using (Graphics g = Graphics.FromHwnd(IntPtr.Zero)) return (int)(100 * g.DpiX / 96);
        }
    }
}
