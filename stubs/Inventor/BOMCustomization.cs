// Stand-in for Inventor's API: importing a BOM customization file (the XML Inventor's BOM editor
// exports) into an assembly's BOM. The file is read as XML and its name kept.
using System.Xml;

namespace Inventor
{
    public partial class BOM
    {
        internal string customizationFile;

        public void ImportBOMCustomization(string FileName)
        {
            new XmlDocument().Load(FileName);
            customizationFile = FileName;
        }
    }
}
