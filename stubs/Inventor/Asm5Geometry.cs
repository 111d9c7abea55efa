// Stand-in for Inventor's API: solid bodies as boxes (a transform may move and rotate them), their
// planar faces, straight edges and facets computed from the box; the origin work planes and axes
// of a component definition and their proxies in an occurrence; sub-occurrence proxies, occurrence
// patterns, browser panes and the built-in control that toggles the visibility of the selection.
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace Inventor
{
    /// <summary>A box body: corners min..max in its own frame, placed by a transform.</summary>
    public partial class SurfaceBody : InventorObject
    {
        internal double[] min = new double[3];
        internal double[] max = new double[3];
        internal Matrix transform = new Matrix();
        [NonSerialized] private Faces faces;
        [NonSerialized] private Edges edges;

        internal SurfaceBody(Point minPoint, Point maxPoint)
        {
            min = new[] { Math.Min(minPoint.X, maxPoint.X), Math.Min(minPoint.Y, maxPoint.Y), Math.Min(minPoint.Z, maxPoint.Z) };
            max = new[] { Math.Max(minPoint.X, maxPoint.X), Math.Max(minPoint.Y, maxPoint.Y), Math.Max(minPoint.Z, maxPoint.Z) };
        }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kSurfaceBodyObject;
        public string Name { get; set; } = "Solid1";
        public bool IsTransient { get; internal set; }
        public bool IsSolid => true;

        /// <summary>The size of the box along its own axis i (0..2).</summary>
        internal double Size(int i) => max[i] - min[i];

        /// <summary>Corner i: bit 0 picks max X, bit 1 max Y, bit 2 max Z; placed by the transform.</summary>
        internal Point Corner(int i)
        {
            var p = new Point((i & 1) != 0 ? max[0] : min[0], (i & 2) != 0 ? max[1] : min[1], (i & 4) != 0 ? max[2] : min[2]);
            p.TransformBy(transform);
            return p;
        }

        public Faces Faces { get { Build(); return faces; } }
        public Edges Edges { get { Build(); return edges; } }

        private void Build()
        {
            if (faces != null) return;
            edges = new Edges();
            // Edge along axis k from the corner with bit k clear to the one with it set.
            for (int k = 0; k < 3; k++)
                for (int c = 0; c < 8; c++)
                    if ((c & (1 << k)) == 0) edges.AddItem(new Edge(this, c, c | (1 << k), k));
            faces = new Faces();
            for (int k = 0; k < 3; k++)
                foreach (bool high in new[] { false, true })
                    faces.AddItem(new Face(this, k, high));
        }

        internal void TransformBy(Matrix m) { transform.PreMultiplyBy(m); faces = null; edges = null; }

        internal SurfaceBody Copy(bool transient)
            => new SurfaceBody(new Point(min[0], min[1], min[2]), new Point(max[0], max[1], max[2])) { transform = transform.Copy(), Name = Name, IsTransient = transient };

        /// <summary>The volume (exact for a box, whatever the precision asked).</summary>
        public double Volume(double precisionPercent) => Size(0) * Size(1) * Size(2);

        /// <summary>Two triangles a face, each face with its own four vertices; indices are 1-based.</summary>
        public void CalculateFacetsWithOptions(double chordalTolerance, NameValueMap options, out int vertexCount, out int facetCount,
            out double[] vertexCoordinates, out double[] normalVectors, out int[] vertexIndices)
            => CalculateFacets(chordalTolerance, out vertexCount, out facetCount, out vertexCoordinates, out normalVectors, out vertexIndices);

        public void CalculateFacets(double tolerance, out int vertexCount, out int facetCount,
            out double[] vertexCoordinates, out double[] normalVectors, out int[] vertexIndices)
        {
            var coords = new List<double>();
            var normals = new List<double>();
            var indices = new List<int>();
            foreach (Face f in Faces)
            {
                int first = coords.Count / 3 + 1;
                UnitVector n = f.Normal();
                foreach (int c in f.corners)
                {
                    Point p = Corner(c);
                    coords.AddRange(new[] { p.X, p.Y, p.Z });
                    normals.AddRange(new[] { n.X, n.Y, n.Z });
                }
                indices.AddRange(new[] { first, first + 1, first + 2, first, first + 2, first + 3 });
            }
            vertexCount = coords.Count / 3;
            facetCount = indices.Count / 3;
            vertexCoordinates = coords.ToArray();
            normalVectors = normals.ToArray();
            vertexIndices = indices.ToArray();
        }

        /// <summary>No display facets are kept by the stand-in.</summary>
        public void GetExistingFacetTolerances(out int toleranceCount, out double[] existingTolerances)
        {
            toleranceCount = 0;
            existingTolerances = new double[0];
        }
    }

    public partial class SurfaceBodies : InvCollection<SurfaceBody>
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kGenericObject;
    }

    public partial class Faces : InvCollection<Face> { }
    public partial class Edges : InvCollection<Edge> { }
    public partial class EdgeLoops : InvCollection<EdgeLoop> { }

    /// <summary>A planar face of a box body: the side of axis k at its min or max.</summary>
    public partial class Face : InventorObject
    {
        private readonly SurfaceBody body;
        private readonly int axis;
        private readonly bool high;
        internal readonly int[] corners;

        internal Face(SurfaceBody body, int axis, bool high)
        {
            this.body = body; this.axis = axis; this.high = high;
            int a = (axis + 1) % 3, b = (axis + 2) % 3, k = high ? 1 << axis : 0;
            corners = new[] { k, k | 1 << a, k | 1 << a | 1 << b, k | 1 << b };
        }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kFaceObject;
        public SurfaceBody Parent => body;
        public SurfaceTypeEnum SurfaceType => SurfaceTypeEnum.kPlaneSurface;
        public Plane Geometry => new Plane(body.Corner(corners[0]), Normal());
        public SurfaceEvaluator Evaluator => new SurfaceEvaluator(body.Size((axis + 1) % 3) * body.Size((axis + 2) % 3));

        internal UnitVector Normal()
        {
            var v = new Vector(axis == 0 ? 1 : 0, axis == 1 ? 1 : 0, axis == 2 ? 1 : 0);
            if (!high) v.ScaleBy(-1);
            v.TransformBy(body.transform);
            return v.AsUnitVector();
        }

        /// <summary>The four edges around the face.</summary>
        public Edges Edges
        {
            get
            {
                var result = new Edges();
                var mine = new HashSet<int>(corners);
                foreach (Edge e in body.Edges)
                    if (mine.Contains(e.start) && mine.Contains(e.end)) result.AddItem(e);
                return result;
            }
        }

        public EdgeLoops EdgeLoops
        {
            get { var loops = new EdgeLoops(); loops.AddItem(new EdgeLoop(Edges, true)); return loops; }
        }
    }

    public partial class EdgeLoop : InventorObject
    {
        internal EdgeLoop(Edges edges, bool outer) { Edges = edges; IsOuterEdgeLoop = outer; }
        public Edges Edges { get; }
        public bool IsOuterEdgeLoop { get; }
    }

    /// <summary>A straight edge of a box body between two corners.</summary>
    public partial class Edge : InventorObject
    {
        private readonly SurfaceBody body;
        internal readonly int start, end, axis;
        internal Edge(SurfaceBody body, int start, int end, int axis) { this.body = body; this.start = start; this.end = end; this.axis = axis; }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kEdgeObject;
        public SurfaceBody Parent => body;
        public CurveTypeEnum GeometryType => CurveTypeEnum.kLineSegmentCurve;
        public LineSegment Geometry => new LineSegment(body.Corner(start), body.Corner(end));
        public CurveEvaluator Evaluator => new CurveEvaluator(body.Size(axis));
    }

    public partial class Plane : InventorObject
    {
        internal Plane(Point rootPoint, UnitVector normal) { RootPoint = rootPoint; Normal = normal; }
        public Point RootPoint { get; }
        public UnitVector Normal { get; }
    }

    public partial class LineSegment : InventorObject
    {
        internal LineSegment(Point start, Point end) { StartPoint = start; EndPoint = end; }
        public Point StartPoint { get; }
        public Point EndPoint { get; }
        public UnitVector Direction => StartPoint.VectorTo(EndPoint).AsUnitVector();
    }

    public partial class SurfaceEvaluator : InventorObject
    {
        internal SurfaceEvaluator(double area) { Area = area; }
        public double Area { get; }
    }

    /// <summary>A straight curve parameterised by length from its start.</summary>
    public partial class CurveEvaluator : InventorObject
    {
        private readonly double length;
        internal CurveEvaluator(double length) { this.length = length; }
        public void GetParamExtents(out double minParam, out double maxParam) { minParam = 0; maxParam = length; }
        public void GetLengthAtParam(double fromParam, double toParam, out double length) => length = Math.Abs(toParam - fromParam);
    }

    // ---- work planes and axes of a component definition, and their proxies ----

    public abstract partial class ComponentDefinition
    {
        private WorkPlanes workPlanes;
        private WorkAxes workAxes;

        /// <summary>The three origin planes, hidden as in a new document.</summary>
        public WorkPlanes WorkPlanes
        {
            get
            {
                if (workPlanes != null) return workPlanes;
                workPlanes = new WorkPlanes();
                foreach (string n in new[] { "YZ Plane", "XZ Plane", "XY Plane" }) workPlanes.AddItem(new WorkPlane { Name = n, IsCoordinateSystemElement = true });
                return workPlanes;
            }
        }

        public WorkAxes WorkAxes
        {
            get
            {
                if (workAxes != null) return workAxes;
                workAxes = new WorkAxes();
                foreach (string n in new[] { "X Axis", "Y Axis", "Z Axis" }) workAxes.AddItem(new WorkAxis { Name = n, IsCoordinateSystemElement = true });
                return workAxes;
            }
        }
    }

    public partial class WorkPlanes : InvCollection<WorkPlane> { }
    public partial class WorkAxes : InvCollection<WorkAxis> { }

    public partial class WorkPlane : InventorObject
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPlaneObject;
        public virtual string Name { get; set; }
        public virtual bool Visible { get; set; }
        public bool IsCoordinateSystemElement { get; internal set; }
        internal override object CreateProxy(ComponentOccurrence occurrence) => new WorkPlaneProxy(this, occurrence);
    }

    /// <summary>A work plane in the context of an occurrence; its visibility there is its own.</summary>
    public partial class WorkPlaneProxy : WorkPlane
    {
        internal WorkPlaneProxy(WorkPlane native, ComponentOccurrence occurrence)
        {
            NativeObject = native; ContainingOccurrence = occurrence; Visible = native.Visible;
        }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPlaneProxyObject;
        public WorkPlane NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
    }

    public partial class WorkAxis : InventorObject
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkAxisObject;
        public virtual string Name { get; set; }
        public virtual bool Visible { get; set; }
        public bool IsCoordinateSystemElement { get; internal set; }
        internal override object CreateProxy(ComponentOccurrence occurrence) => new WorkAxisProxy(this, occurrence);
    }

    public partial class WorkAxisProxy : WorkAxis
    {
        internal WorkAxisProxy(WorkAxis native, ComponentOccurrence occurrence)
        {
            NativeObject = native; ContainingOccurrence = occurrence; Visible = native.Visible;
        }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkAxisProxyObject;
        public WorkAxis NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
    }

    // ---- occurrences: enabled state, proxies of sub-occurrences, patterns ----

    public partial class ComponentOccurrence
    {
        public bool Enabled { get; set; } = true;
    }

    public partial class ComponentOccurrences
    {
        /// <summary>Every occurrence, at any depth, of the document; nested ones as proxies.</summary>
        public ComponentOccurrencesEnumerator AllReferencedOccurrences(object documentOrDefinition)
        {
            Document doc = documentOrDefinition as Document ?? (documentOrDefinition as ComponentDefinition)?.Doc;
            var result = new ComponentOccurrencesEnumerator();
            Collect(this, null, doc.FullFileName, result);
            return result;
        }

        private static void Collect(ComponentOccurrences occs, ComponentOccurrence container, string fileName, ComponentOccurrencesEnumerator result)
        {
            foreach (ComponentOccurrence o in occs)
            {
                ComponentOccurrence inContext = container == null ? o : new ComponentOccurrenceProxy(o, container);
                if (string.Equals(o.ReferencedFileName, fileName, StringComparison.OrdinalIgnoreCase)) result.AddItem(inContext);
                if (o.Definition is AssemblyComponentDefinition sub) Collect(sub.Occurrences, inContext, fileName, result);
            }
        }
    }

    public partial class ComponentOccurrencesEnumerator : InvCollection<ComponentOccurrence> { }

    /// <summary>An occurrence of a sub-assembly's component in the context of the occurrence holding it.</summary>
    public partial class ComponentOccurrenceProxy : ComponentOccurrence
    {
        internal ComponentOccurrenceProxy(ComponentOccurrence native, ComponentOccurrence containing)
        {
            NativeObject = native; ContainingOccurrence = containing;
        }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kComponentOccurrenceProxyObject;
        public ComponentOccurrence NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override ComponentOccurrence ParentOccurrence => ContainingOccurrence;
        public override AssemblyComponentDefinition Parent => ContainingOccurrence.Parent;
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override string ReferencedFileName => NativeObject.ReferencedFileName;
        public override ComponentDefinition Definition => NativeObject.Definition;
        public override bool Suppressed => NativeObject.Suppressed;
    }

    public partial class OccurrencePattern : InventorObject
    {
        public string Name { get; set; }
        public OccurrencePatternElements OccurrencePatternElements { get; } = new OccurrencePatternElements();
    }

    public partial class OccurrencePatternElements : InvCollection<OccurrencePatternElement> { }

    public partial class OccurrencePatternElement : InventorObject
    {
        public ComponentOccurrencesEnumerator Occurrences { get; } = new ComponentOccurrencesEnumerator();
    }

    // ---- browser panes and the built-in visibility control ----

    public abstract partial class _Document
    {
        public BrowserPanes BrowserPanes
        {
            get { var p = new BrowserPanes(); p.AddItem(new BrowserPane { Name = "Model", InternalName = "AmBrowserArrangement" }); return p; }
        }
    }

    public partial class BrowserPanes : InvCollection<BrowserPane> { }

    public partial class BrowserPane : InventorObject
    {
        public string Name { get; set; }
        public string InternalName { get; set; }
    }

    public partial class ControlDefinitions
    {
        internal Application app;

        /// <summary>By number or internal name; Inventor's built-in controls are there too.</summary>
        [IndexerName("Item")]
        public new ControlDefinition this[object index]
        {
            get
            {
                if (index is string name && name == "AssemblyVisibilityCtxCmd" && !items.Exists(c => c.InternalName == name))
                    AddItem(new VisibilityControlDefinition(app) { InternalName = name, DisplayName = "Visibility" });
                return base[index];
            }
        }
    }

    /// <summary>Inventor's "Visibility" context command: toggles the visibility of each selected object.</summary>
    public partial class VisibilityControlDefinition : ControlDefinition
    {
        private readonly Application app;
        internal VisibilityControlDefinition(Application app) { this.app = app; }

        public override void Execute()
        {
            foreach (object o in app.ActiveDocument.SelectSet)
            {
                var p = o.GetType().GetProperty("Visible", typeof(bool));
                if (p != null && p.CanWrite) p.SetValue(o, !(bool)p.GetValue(o, null), null);
            }
        }
    }
}
