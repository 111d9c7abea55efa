// Stand-in for Inventor's API: DataIO of a part, writing the flat pattern of a sheet-metal part as a
// real, minimal DXF ("FLAT PATTERN DXF?AcadVersion=...&OuterProfileLayer=..."): the flat pattern's
// outline where the sheet lies (moved into the first quadrant with RebaseGeometry) as four LINE
// entities, or one closed POLYLINE with MergeProfilesIntoPolyline, on the outer-profile layer, in the
// document's length units, with the layer names, colours and line types given and without the layers
// listed as invisible.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace Inventor
{
    public partial class PartComponentDefinition
    {
        public DataIO DataIO => new DataIO(this);
    }

    public partial class DataIO : InventorObject
    {
        private readonly ComponentDefinition definition;
        internal DataIO(ComponentDefinition definition) { this.definition = definition; }

        private static readonly Dictionary<string, string> AcadVersions = new Dictionary<string, string>
        {
            { "R12", "AC1009" }, { "2000", "AC1015" }, { "2004", "AC1018" }, { "2007", "AC1021" },
            { "2010", "AC1024" }, { "2013", "AC1027" }, { "2018", "AC1032" },
        };

        public void WriteDataToFile(string format, string destination)
        {
            string[] head = format.Split(new[] { '?' }, 2);
            if (head[0] != "FLAT PATTERN DXF") throw new COMException("Unsupported data format: " + head[0]);
            var options = new Dictionary<string, string>();
            if (head.Length > 1)
                foreach (string option in head[1].Split('&'))
                {
                    int eq = option.IndexOf('=');
                    if (eq <= 0) throw new COMException("Malformed option in the DXF export string: " + option);
                    options[option.Substring(0, eq)] = option.Substring(eq + 1);
                }
            FlatPattern flat = (definition as SheetMetalComponentDefinition)?.FlatPattern;
            if (flat == null) throw new COMException("The part has no flat pattern");
            string version = Option(options, "AcadVersion", "2000");
            if (!AcadVersions.TryGetValue(version, out string acadVer)) throw new COMException("Unsupported AutoCAD version: " + version);
            var invisible = new HashSet<string>(Option(options, "InvisibleLayers", "").Split(';'), StringComparer.OrdinalIgnoreCase);
            string layer = Option(options, "OuterProfileLayer", "IV_OUTER_PROFILE");
            bool outerVisible = !invisible.Contains("IV_OUTER_PROFILE") && !invisible.Contains(layer);

            double scale = Scale(definition.Doc.UnitsOfMeasure.LengthUnits);
            double l = flat.Length * scale, w = flat.Width * scale;
            SurfaceBody sheet = ((PartComponentDefinition)definition).SurfaceBodies[1];
            int[] axes = { 0, 1, 2 };
            Array.Sort(axes, (a, b) => sheet.Size(b).CompareTo(sheet.Size(a)));
            bool rebase = bool.Parse(Option(options, "RebaseGeometry", "False")), merge = bool.Parse(Option(options, "MergeProfilesIntoPolyline", "False"));
            double x = rebase ? 0 : sheet.min[axes[0]] * scale, y = rebase ? 0 : sheet.min[axes[1]] * scale;
            bool subclasses = version != "R12";
            var dxf = new List<string>();
            void G(int code, object value) { dxf.Add(code.ToString().PadLeft(3)); dxf.Add(Convert.ToString(value, CultureInfo.InvariantCulture)); }
            string N(double v) => v.ToString("0.0###", CultureInfo.InvariantCulture);

            int handle = 0x20;
            var lines = new List<double[]>();
            // Inventor exports the flat pattern's real outline, with its interior profiles and
            // bend lines. This stub writes only a rectangle of the flat pattern's Length by Width
            // on the outer-profile layer. The interior-profile and bend layers get entries in the
            // LAYER table but carry no geometry.
            if (outerVisible) lines.AddRange(new[] { new[] { x, y, x + l, y }, new[] { x + l, y, x + l, y + w }, new[] { x + l, y + w, x, y + w }, new[] { x, y + w, x, y } });
            void Entity(string kind, params string[] subclassMarkers)
            {
                G(0, kind); G(5, (handle++).ToString("X"));
                if (subclasses) G(100, "AcDbEntity");
                G(8, layer);
                if (subclasses) foreach (string m in subclassMarkers) G(100, m);
            }

            G(0, "SECTION"); G(2, "HEADER");
            G(9, "$ACADVER"); G(1, acadVer);
            G(9, "$HANDSEED"); G(5, (handle + (merge && outerVisible ? lines.Count + 2 : lines.Count)).ToString("X"));
            G(9, "$EXTMIN"); G(10, N(outerVisible ? x : 0)); G(20, N(outerVisible ? y : 0)); G(30, N(0));
            G(9, "$EXTMAX"); G(10, N(outerVisible ? x + l : 0)); G(20, N(outerVisible ? y + w : 0)); G(30, N(0));
            G(0, "ENDSEC");
            G(0, "SECTION"); G(2, "TABLES");
            G(0, "TABLE"); G(2, "LTYPE"); G(70, 2);
            G(0, "LTYPE"); G(2, "CONTINUOUS"); G(70, 0); G(3, "Solid line"); G(72, 65); G(73, 0); G(40, N(0));
            G(0, "LTYPE"); G(2, "DASHED"); G(70, 0); G(3, "Dashed __ __ __"); G(72, 65); G(73, 2); G(40, N(0.75)); G(49, N(0.5)); G(49, N(-0.25));
            G(0, "ENDTAB");
            var layers = new List<string[]>();
            foreach (string kind in new[] { "OuterProfile", "InteriorProfiles", "BendUp", "BendDown" })
                if (options.TryGetValue(kind + "Layer", out string name) && !invisible.Contains(name))
                    layers.Add(new[] { name, Option(options, kind + "LayerColor", "0;0;0"), Option(options, kind + "LayerLineType", "37633") });
            G(0, "TABLE"); G(2, "LAYER"); G(70, layers.Count);
            foreach (string[] lay in layers)
            {
                G(0, "LAYER"); G(2, lay[0]); G(70, 0); G(62, Aci(lay[1])); G(6, lay[2] == "37634" ? "DASHED" : "CONTINUOUS");
            }
            G(0, "ENDTAB");
            G(0, "ENDSEC");
            G(0, "SECTION"); G(2, "ENTITIES");
            if (merge && outerVisible)
            {
                Entity("POLYLINE", "AcDb2dPolyline"); G(66, 1); G(10, N(0)); G(20, N(0)); G(30, N(0)); G(70, 1);
                foreach (double[] s in lines)
                {
                    Entity("VERTEX", "AcDbVertex", "AcDb2dVertex"); G(10, N(s[0])); G(20, N(s[1])); G(30, N(0));
                }
                Entity("SEQEND");
            }
            else foreach (double[] s in lines)
            {
                Entity("LINE", "AcDbLine");
                G(10, N(s[0])); G(20, N(s[1])); G(30, N(0)); G(11, N(s[2])); G(21, N(s[3])); G(31, N(0));
            }
            G(0, "ENDSEC");
            G(0, "EOF");
            System.IO.File.WriteAllLines(destination, dxf);
        }

        private static string Option(Dictionary<string, string> options, string key, string fallback)
            => options.TryGetValue(key, out string v) ? v : fallback;

        private static double Scale(UnitsTypeEnum units)
        {
            switch (units)
            {
                case UnitsTypeEnum.kMillimeterLengthUnits: return 10;
                case UnitsTypeEnum.kMeterLengthUnits: return 0.01;
                case UnitsTypeEnum.kInchLengthUnits: return 1 / 2.54;
                case UnitsTypeEnum.kFootLengthUnits: return 1 / 30.48;
                default: return 1;
            }
        }

        /// <summary>The AutoCAD colour index nearest to "R;G;B" (7 for black and white).</summary>
        private static int Aci(string rgb)
        {
            int[] c = rgb.Split(';', ',').Select(int.Parse).ToArray();
            var palette = new[] { new[] { 1, 255, 0, 0 }, new[] { 2, 255, 255, 0 }, new[] { 3, 0, 255, 0 }, new[] { 4, 0, 255, 255 },
                new[] { 5, 0, 0, 255 }, new[] { 6, 255, 0, 255 }, new[] { 7, 255, 255, 255 }, new[] { 7, 0, 0, 0 },
                new[] { 8, 128, 128, 128 }, new[] { 9, 192, 192, 192 } };
            return palette.OrderBy(p => Math.Pow(p[1] - c[0], 2) + Math.Pow(p[2] - c[1], 2) + Math.Pow(p[3] - c[2], 2)).First()[0];
        }
    }
}
