// Stand-in for Inventor's API: what the sheet-metal DXF export reaches besides the part: the active
// design project (its workspace and design data folders), the drawing options, the template files and a drawing
// sheet's base views (laid out from the flat pattern's size).
using System;
using System.IO;

namespace Inventor
{
    public partial class Application
    {
        private DesignProjectManager designProjectManager;
        public DesignProjectManager DesignProjectManager => designProjectManager ?? (designProjectManager = new DesignProjectManager(this));
        public DrawingOptions DrawingOptions { get; } = new DrawingOptions();
        public FileManager FileManager { get; } = new FileManager();
    }

    public partial class DesignProjectManager : InventorObject
    {
        internal DesignProjectManager(Application app) { ActiveDesignProject = new DesignProject(app); }
        public DesignProject ActiveDesignProject { get; }
    }

    /// <summary>A design project: the host sets its workspace folder; its design data folder is the
    /// application's FileLocations.DesignDataPath.</summary>
    public partial class DesignProject : InventorObject
    {
        private readonly Application app;
        internal DesignProject(Application app) { this.app = app; }
        public string DesignDataPath => app.FileLocations.DesignDataPath;
        public string Name { get; set; } = "Default";
        public string WorkspacePath { get; set; } = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Inventor");
    }

    public partial class DrawingOptions : InventorObject
    {
        public DefaultDrawingFileTypeEnum DefaultDrawingFileType { get; set; } = DefaultDrawingFileTypeEnum.kIDWDefaultDrawingFileType;
    }

    public partial class FileManager : InventorObject
    {
        /// <summary>The stand-in makes documents without templates: the template's name is empty.</summary>
        public string GetTemplateFile(DocumentTypeEnum documentType, SystemOfMeasureEnum systemOfMeasure = SystemOfMeasureEnum.kDefaultSystemOfMeasure,
            DraftingStandardEnum draftingStandard = DraftingStandardEnum.kDefault_DraftingStandard, object documentSubType = null) => "";
    }

    public partial class Sheet
    {
        private DrawingViews drawingViews;
        public DrawingViews DrawingViews => drawingViews ?? (drawingViews = new DrawingViews());
    }

    public partial class DrawingViews : InvCollection<DrawingView>
    {
        /// <summary>A view of the model; a sheet-metal part asked for unfolded shows its flat pattern's size.</summary>
        public DrawingView AddBaseView(_Document model, Point2d position, double scale, ViewOrientationTypeEnum viewOrientation,
            DrawingViewStyleEnum viewStyle, string modelViewName = "", object arbitraryCamera = null, NameValueMap additionalOptions = null)
        {
            var view = new DrawingView { Position = position, Scale = scale };
            bool folded = true;
            if (additionalOptions != null)
                for (int n = 1; n <= additionalOptions.Count; n++)
                    if (additionalOptions.Name(n) == "SheetMetalFoldedModel") folded = Convert.ToBoolean(additionalOptions[n]);
            FlatPattern flat = ((model as PartDocument)?.ComponentDefinition as SheetMetalComponentDefinition)?.FlatPattern;
            if (!folded && flat != null) { view.Width = flat.Length * scale; view.Height = flat.Width * scale; }
            return AddItem(view);
        }
    }

    public partial class DrawingView : InventorObject
    {
        public Point2d Position { get; set; }
        public double Scale { get; set; } = 1;
        public double Width { get; internal set; }
        public double Height { get; internal set; }
    }
}
