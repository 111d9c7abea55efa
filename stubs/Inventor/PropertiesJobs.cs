// Stand-in for Inventor's API: what the Properties commands (012) read besides iProperties: document
// units, a part's surface area, the sheet's standard size, parameters' comment and exposure and the
// file metadata of a save (flat patterns: BoxBodies.cs; drawing views and the design project:
// SheetMetalExportExtras.cs). Values are computed plainly from the stand-in's simple geometry.
using System;
using System.Globalization;

namespace Inventor
{
    public abstract partial class _Document
    {
        private UnitsOfMeasure unitsOfMeasure;
        public UnitsOfMeasure UnitsOfMeasure => unitsOfMeasure ?? (unitsOfMeasure = new UnitsOfMeasure());
        public DocumentsEnumerator ReferencedDocuments => ((Document)this).ReferencedDocuments;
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

    public partial class Sheet
    {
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

    public partial class Parameter
    {
        public string Comment { get; set; } = "";
        /// <summary>Whether the parameter is shown as a custom iProperty of its document.</summary>
        public bool ExposedAsProperty { get; set; }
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
