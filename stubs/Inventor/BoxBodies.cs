// Stand-in for Inventor's API: making solid bodies (TransientBRep blocks, added to a part as a base
// feature; the bodies are in Bodies.cs), rotations of matrices, sheet metal (thickness, unfold, flat
// pattern from the box), document sub types, and closing a view.
using System;

namespace Inventor
{
    public partial class Application
    {
        private TransientBRep transientBRep;
        public TransientBRep TransientBRep => transientBRep ?? (transientBRep = new TransientBRep());
    }

    public partial class TransientBRep : InventorObject
    {
        public SurfaceBody CreateSolidBlock(Box box) => new SurfaceBody(box.MinPoint, box.MaxPoint) { IsTransient = true };
        public SurfaceBody Copy(object body) => ((SurfaceBody)body).Copy(true);
        public void Transform(object body, Matrix matrix) => ((SurfaceBody)body).TransformBy(matrix);
    }

    public partial class Matrix
    {
        /// <summary>Applies m after this transform (this = m * this).</summary>
        public void TransformBy(Matrix m) => PreMultiplyBy(m);

        /// <summary>The rotation by angle (radians) about an axis through center.</summary>
        public void SetToRotation(double angle, Vector axis, Point center)
        {
            SetToIdentity();
            Vector k = axis.Copy();
            k.Normalize();
            double cos = Math.Cos(angle), sin = Math.Sin(angle);
            double[] v = { k.X, k.Y, k.Z };
            double[,] cross = { { 0, -k.Z, k.Y }, { k.Z, 0, -k.X }, { -k.Y, k.X, 0 } };
            for (int i = 0; i < 3; i++)
                for (int j = 0; j < 3; j++)
                    c[i, j] = (i == j ? cos : 0) + sin * cross[i, j] + (1 - cos) * v[i] * v[j];
            if (center == null) return;
            double[] p = { center.X, center.Y, center.Z };
            for (int i = 0; i < 3; i++) c[i, 3] = p[i] - (c[i, 0] * p[0] + c[i, 1] * p[1] + c[i, 2] * p[2]);
        }

        /// <summary>The rotation turning fromVector onto toVector (about axis, or any perpendicular, when they are opposite).</summary>
        public void SetToRotateTo(Vector fromVector, Vector toVector, object axis = null)
        {
            Vector f = fromVector.Copy(), t = toVector.Copy();
            f.Normalize(); t.Normalize();
            Vector k = f.CrossProduct(t);
            double sin = k.Length, cos = f.DotProduct(t);
            if (sin > 1e-12) { SetToRotation(Math.Atan2(sin, cos), k, null); return; }
            if (cos > 0) { SetToIdentity(); return; }
            Vector about = axis as Vector ?? f.CrossProduct(Math.Abs(f.X) < 0.9 ? new Vector(1, 0, 0) : new Vector(0, 1, 0));
            SetToRotation(Math.PI, about, null);
        }
    }

    public partial class PartComponentDefinition
    {
        public bool HasMultipleSolidBodies => SurfaceBodies.Count > 1;
    }

    public partial class PartFeatures
    {
        private NonParametricBaseFeatures baseFeatures;
        public NonParametricBaseFeatures NonParametricBaseFeatures => baseFeatures ?? (baseFeatures = new NonParametricBaseFeatures(parent));
    }

    /// <summary>Base features made from transient bodies: each adds its body to the part.</summary>
    public partial class NonParametricBaseFeatures : InvCollection<NonParametricBaseFeature>
    {
        private readonly PartComponentDefinition parent;
        internal NonParametricBaseFeatures(PartComponentDefinition parent) { this.parent = parent; }

        public NonParametricBaseFeature Add(object bRepEntity, object definition = null)
        {
            SurfaceBody body = parent.SurfaceBodies.Add(((SurfaceBody)bRepEntity).Copy(false));
            var feature = new NonParametricBaseFeature { Name = "Base" + (Count + 1), Body = body };
            Undo.Record(() => RemoveItem(feature));
            return AddItem(feature);
        }
    }

    public partial class NonParametricBaseFeature : InventorObject
    {
        public string Name { get; set; }
        public SurfaceBody Body { get; internal set; }
    }

    public partial class SheetMetalComponentDefinition
    {
        private FlatPattern flatPattern;

        /// <summary>Nothing until the part is unfolded.</summary>
        public FlatPattern FlatPattern => flatPattern;

        /// <summary>The sheet's thickness: the box body's smallest size (cm); the sheet-metal style's 1 mm before there is a body. Its units are the document's length units.</summary>
        public Parameter Thickness => new Parameter("Thickness", SurfaceBodies.Count == 0 ? 0.1 : SheetSizes()[2])
            { Units = Doc.UnitsOfMeasure.GetStringFromValue(0, Doc.UnitsOfMeasure.LengthUnits).Split(' ')[1] };

        public void Unfold()
        {
            SheetSizes();
            FlatPattern old = flatPattern;
            flatPattern = new FlatPattern(this);
            Undo.Record(() => flatPattern = old);
        }

        /// <summary>The body's sizes, largest first; throws when the part has no body.</summary>
        internal double[] SheetSizes()
        {
            if (SurfaceBodies.Count == 0) throw new System.Runtime.InteropServices.COMException("The flat pattern could not be created: the part has no body to unfold");
            SurfaceBody b = SurfaceBodies[1];
            double[] s = { b.Size(0), b.Size(1), b.Size(2) };
            Array.Sort(s);
            Array.Reverse(s);
            return s;
        }
    }

    /// <summary>The flat pattern of a box sheet: no bends, so the sheet's two larger sizes.</summary>
    public partial class FlatPattern : InventorObject
    {
        private readonly SheetMetalComponentDefinition parent;
        internal FlatPattern(SheetMetalComponentDefinition parent) { this.parent = parent; }
        public double Length => parent.SheetSizes()[0];
        public double Width => parent.SheetSizes()[1];
    }

    public abstract partial class Document
    {
        public DocumentSubType DocumentSubType => new DocumentSubType(SubType);

        /// <summary>The document's kind: a part's own sub type (sheet metal or plain), else the type's.</summary>
        public string SubType
        {
            get
            {
                if (this is PartDocument p) return p.SubType;
                switch (DocumentType)
                {
                    case DocumentTypeEnum.kAssemblyDocumentObject: return "{E60F81E1-49B3-11D0-93C3-7E0706000000}";
                    case DocumentTypeEnum.kDrawingDocumentObject: return "{BBF9FDF1-52DC-11D0-8C04-0800090BE8EC}";
                    default: return "{76283A80-50DD-11D3-A7E3-00C04F79D7BC}";
                }
            }
        }
    }

    public partial class DocumentSubType : InventorObject
    {
        internal DocumentSubType(string id) { DocumentSubTypeID = id; }
        public string DocumentSubTypeID { get; }
    }

    public partial class View
    {
        /// <summary>Closes the window: its document stays open, invisibly.</summary>
        public void Close()
        {
            Document d = document;
            if (d == null) return;
            d.Visible = false;
            app.Closed(d);
        }
    }
}
