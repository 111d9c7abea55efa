// Stand-in for Inventor's API: what the Properties commands (012) read besides iProperties: document
// units, a part's surface area, sheet-metal flat patterns, drawing views' scale and the sheet's
// standard size, parameters' comment and exposure, the active project's design data folder and the
// file metadata of a save. Values are computed plainly from the stand-in's simple geometry.
using System;
using System.Globalization;

namespace Inventor
{
    public abstract partial class _Document
    {
        public UnitsOfMeasure UnitsOfMeasure { get; } = new UnitsOfMeasure();
        public DocumentsEnumerator ReferencedDocuments => ((Document)this).ReferencedDocuments;
    }

    public abstract partial class Document
    {
        /// <summary>The document's kind: a part's own sub type (sheet metal or plain), else the type's.</summary>
        public string SubType
        {
            get
            {
                if (this is PartDocument part) return part.SubType;
                if (this is AssemblyDocument) return "{E60F81E1-49B3-11D0-93C3-7E0706000000}";
                if (this is DrawingDocument) return "{BBF9FDF1-52DC-11D0-8C04-0800090BE8EC}";
                return "{76283A80-50DD-11D3-A7E3-00C04F79D7BC}";
            }
        }
    }

    /// <summary>The document's units; values are held in Inventor's database units (cm, kg).</summary>
    public partial class UnitsOfMeasure : InventorObject
    {
        public UnitsTypeEnum LengthUnits { get; set; } = UnitsTypeEnum.kMillimeterLengthUnits;
        public UnitsTypeEnum MassUnits { get; set; } = UnitsTypeEnum.kKilogramMassUnits;

        public string GetStringFromType(UnitsTypeEnum unitsType)
        {
            switch (unitsType)
            {
                case UnitsTypeEnum.kCentimeterLengthUnits: return "centimeter";
                case UnitsTypeEnum.kMeterLengthUnits: return "meter";
                case UnitsTypeEnum.kInchLengthUnits: return "inch";
                case UnitsTypeEnum.kFootLengthUnits: return "foot";
                case UnitsTypeEnum.kKilogramMassUnits: return "kilogram";
                case UnitsTypeEnum.kGramMassUnits: return "gram";
                default: return "millimeter";
            }
        }

        /// <summary>A value in database units shown in the given units, e.g. 42 (cm) as "420 mm".</summary>
        public string GetStringFromValue(double value, object unitsSpecifier)
        {
            var units = (UnitsTypeEnum)Convert.ToInt32(unitsSpecifier);
            double factor; string symbol;
            switch (units)
            {
                case UnitsTypeEnum.kCentimeterLengthUnits: factor = 1; symbol = "cm"; break;
                case UnitsTypeEnum.kMeterLengthUnits: factor = 0.01; symbol = "m"; break;
                case UnitsTypeEnum.kInchLengthUnits: factor = 1 / 2.54; symbol = "in"; break;
                case UnitsTypeEnum.kFootLengthUnits: factor = 1 / 30.48; symbol = "ft"; break;
                case UnitsTypeEnum.kKilogramMassUnits: factor = 1; symbol = "kg"; break;
                case UnitsTypeEnum.kGramMassUnits: factor = 1000; symbol = "g"; break;
                default: factor = 10; symbol = "mm"; break;
            }
            return Math.Round(value * factor, 3).ToString(CultureInfo.InvariantCulture) + " " + symbol;
        }
    }

    public partial class MassProperties
    {
        /// <summary>The surface area of the solid blocks (cm^2).</summary>
        public double Area
        {
            get
            {
                double area = 0;
                if (definition is PartComponentDefinition part)
                    foreach (SurfaceBody b in part.SurfaceBodies)
                    {
                        if (!b.IsSolid) continue;
                        Box r = b.RangeBox;
                        double x = r.MaxPoint.X - r.MinPoint.X, y = r.MaxPoint.Y - r.MinPoint.Y, z = r.MaxPoint.Z - r.MinPoint.Z;
                        area += 2 * (x * y + y * z + z * x);
                    }
                else if (definition is AssemblyComponentDefinition asm)
                    foreach (ComponentOccurrence o in asm.Occurrences)
                        if (!o.Suppressed) area += o.Definition.MassProperties.Area;
                return area;
            }
        }
    }

    public partial class PartDocument
    {
        /// <summary>The sub type of sheet-metal parts.</summary>
        public const string SheetMetalSubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}";

        /// <summary>Setting the sheet-metal sub type makes the part a sheet-metal part, and back.</summary>
        partial void SubTypeChanged()
        {
            bool sheetMetal = SubType == SheetMetalSubType;
            if (sheetMetal != (ComponentDefinition is SheetMetalComponentDefinition))
                ComponentDefinition = sheetMetal ? new SheetMetalComponentDefinition(this) : new PartComponentDefinition(this);
        }
    }

    public partial class SheetMetalComponentDefinition
    {
        private readonly System.Collections.Generic.List<double> faceLengths = new System.Collections.Generic.List<double>();
        private readonly System.Collections.Generic.List<double> faceWidths = new System.Collections.Generic.List<double>();
        private FlatPattern flatPattern;

        /// <summary>The flat pattern, Nothing until the part is unfolded.</summary>
        public FlatPattern FlatPattern => flatPattern;

        /// <summary>The host's way to build the sheet: a flat face (cm), joined to the previous one by a bend.</summary>
        public void AddFace(double length, double width)
        {
            faceLengths.Add(length);
            faceWidths.Add(width);
            flatPattern = null;
        }

        /// <summary>Lays the faces out flat one after another.</summary>
        public void Unfold()
        {
            if (faceLengths.Count == 0) throw new System.Runtime.InteropServices.COMException("The part has no sheet-metal faces");
            double length = 0, width = 0;
            for (int i = 0; i < faceLengths.Count; i++) { length += faceLengths[i]; width = Math.Max(width, faceWidths[i]); }
            flatPattern = new FlatPattern(this, length, width);
        }
    }

    /// <summary>The unfolded sheet: its extents' length and width (cm).</summary>
    public partial class FlatPattern : InventorObject
    {
        internal FlatPattern(SheetMetalComponentDefinition parent, double length, double width) { Parent = parent; Length = length; Width = width; }
        public SheetMetalComponentDefinition Parent { get; }
        public double Length { get; }
        public double Width { get; }
    }

    public partial class Sheet
    {
        private DrawingViews drawingViews;
        public DrawingViews DrawingViews => drawingViews ?? (drawingViews = new DrawingViews());

        private static readonly object[,] sizes =
        {
            { DrawingSheetSizeEnum.kA0DrawingSheetSize, 118.9, 84.1 }, { DrawingSheetSizeEnum.kA1DrawingSheetSize, 84.1, 59.4 },
            { DrawingSheetSizeEnum.kA2DrawingSheetSize, 59.4, 42.0 }, { DrawingSheetSizeEnum.kA3DrawingSheetSize, 42.0, 29.7 },
            { DrawingSheetSizeEnum.kA4DrawingSheetSize, 29.7, 21.0 }, { DrawingSheetSizeEnum.kADrawingSheetSize, 27.94, 21.59 },
            { DrawingSheetSizeEnum.kBDrawingSheetSize, 43.18, 27.94 }, { DrawingSheetSizeEnum.kCDrawingSheetSize, 55.88, 43.18 },
            { DrawingSheetSizeEnum.kDDrawingSheetSize, 86.36, 55.88 }, { DrawingSheetSizeEnum.kEDrawingSheetSize, 111.76, 86.36 },
            { DrawingSheetSizeEnum.kFDrawingSheetSize, 101.6, 71.12 },
        };

        /// <summary>The standard size whose sides the sheet has (either way round), else custom; setting one sizes the sheet.</summary>
        public DrawingSheetSizeEnum Size
        {
            get
            {
                double a = Math.Max(Width, Height), b = Math.Min(Width, Height);
                for (int i = 0; i < sizes.GetLength(0); i++)
                    if (Math.Abs(a - (double)sizes[i, 1]) < 0.01 && Math.Abs(b - (double)sizes[i, 2]) < 0.01) return (DrawingSheetSizeEnum)sizes[i, 0];
                return DrawingSheetSizeEnum.kCustomDrawingSheetSize;
            }
            set
            {
                for (int i = 0; i < sizes.GetLength(0); i++)
                    if ((DrawingSheetSizeEnum)sizes[i, 0] == value) { Width = (double)sizes[i, 1]; Height = (double)sizes[i, 2]; }
            }
        }
    }

    public partial class DrawingViews : InvCollection<DrawingView>
    {
        public DrawingView AddBaseView(_Document model, Point2d position, double scale, ViewOrientationTypeEnum viewOrientation,
            DrawingViewStyleEnum viewStyle, string modelViewName = "", object arbitraryCamera = null, NameValueMap additionalOptions = null)
            => AddItem(new DrawingView { Position = position, Scale = scale });
    }

    public partial class DrawingView : InventorObject
    {
        public Point2d Position { get; set; }
        public double Scale { get; set; } = 1;
    }

    public partial class Parameter
    {
        public string Comment { get; set; } = "";
        /// <summary>Whether the parameter is shown as a custom iProperty of its document.</summary>
        public bool ExposedAsProperty { get; set; }
    }

    public partial class Application
    {
        private DesignProjectManager designProjectManager;
        public DesignProjectManager DesignProjectManager => designProjectManager ?? (designProjectManager = new DesignProjectManager(this));
    }

    public partial class DesignProjectManager : InventorObject
    {
        internal DesignProjectManager(Application app) { ActiveDesignProject = new DesignProject(app); }
        public DesignProject ActiveDesignProject { get; }
    }

    /// <summary>The active project: its design data folder is the application's FileLocations.DesignDataPath.</summary>
    public partial class DesignProject : InventorObject
    {
        private readonly Application app;
        internal DesignProject(Application app) { this.app = app; }
        public string DesignDataPath => app.FileLocations.DesignDataPath;
    }

    /// <summary>A file about to be saved, as the save dialog offers it to add-ins.</summary>
    public partial class FileMetadata : InventorObject
    {
        public string FullFileName { get; set; } = "";
        public string DisplayName { get; set; } = "";
        public string FileName { get; set; } = "";
        public bool FileNameOverridden { get; set; }
    }
}
