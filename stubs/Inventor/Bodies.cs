// Stand-in for Inventor's API: solid and surface bodies with their planar faces and straight edges,
// work surfaces, their proxies, facets and mass properties. A body is a box (corners min..max in its
// own frame, placed by a transform: 6 faces, 12 edges) or, for a surface, a few planar rectangles.
// Inventor builds bodies from features; the host builds them here with AddBlock (or AddByFaces, or a
// TransientBRep block added as a base feature). What Inventor computes from them (areas, lengths,
// facets, mass properties, plane cuts) is computed plainly from the boxes and rectangles.
using System;
using System.Collections.Generic;

namespace Inventor
{
    public partial class TransientGeometry
    {
        /// <summary>
        /// Faces and edges of a box body are built lazily from its eight placed corners.
        /// TransformBy drops them so that the next read rebuilds them at the new placement. Proxies
        /// wrap a native object and reach back through their containing occurrence: a face proxy's
        /// plane is moved by the occurrence's transformation, and a body proxy's faces are made
        /// through the occurrence's CreateGeometryProxy. Mass properties recurse through an
        /// assembly's unsuppressed occurrences and weight each placed centre by its volume. Adding
        /// bodies and work surfaces is recorded with Undo so that it can be taken back.
        /// </summary>
        public Box CreateBox() => new Box();
    }

    public partial class Box : InventorObject
    {
        public Point MinPoint { get; set; } = new Point(0, 0, 0);
        public Point MaxPoint { get; set; } = new Point(0, 0, 0);
        public Box Copy() => new Box { MinPoint = MinPoint.Copy(), MaxPoint = MaxPoint.Copy() };
    }

    public partial class PartComponentDefinition
    {
        private SurfaceBodies surfaceBodies;
        private WorkSurfaces workSurfaces;
        /// <summary>The part's solid bodies.</summary>
        public SurfaceBodies SurfaceBodies => surfaceBodies ?? (surfaceBodies = new SurfaceBodies(this, true));
        public WorkSurfaces WorkSurfaces => workSurfaces ?? (workSurfaces = new WorkSurfaces(this));
    }

    public partial class SurfaceBodies : InvCollection<SurfaceBody>
    {
        private readonly object parent;
        private readonly bool solid;
        internal SurfaceBodies(object parent, bool solid) { this.parent = parent; this.solid = solid; }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kGenericObject;

        /// <summary>The host's way of building a body: a block spanning the box.</summary>
        public SurfaceBody AddBlock(Box box) => Add(new SurfaceBody(box.MinPoint, box.MaxPoint));

        /// <summary>Takes the body in as this collection's next solid or surface body.</summary>
        internal SurfaceBody Add(SurfaceBody b)
        {
            b.Parent = parent; b.IsSolid = solid; b.Name = (solid ? "Solid" : "Surface") + (items.Count + 1);
            Undo.Record(() => items.Remove(b));
            return AddItem(b);
        }
    }

    public partial class SurfaceBody : InventorObject
    {
        private bool visible = true;
        internal double[] min, max;   // a box body's corners in its own frame (null for a body of rectangles)
        internal Matrix transform = new Matrix();
        private Faces faces;
        private Edges edges;
        protected internal SurfaceBody() { }

        internal SurfaceBody(Point minPoint, Point maxPoint)
        {
            min = new[] { Math.Min(minPoint.X, maxPoint.X), Math.Min(minPoint.Y, maxPoint.Y), Math.Min(minPoint.Z, maxPoint.Z) };
            max = new[] { Math.Max(minPoint.X, maxPoint.X), Math.Max(minPoint.Y, maxPoint.Y), Math.Max(minPoint.Z, maxPoint.Z) };
        }

        /// <summary>A body of the given planar faces.</summary>
        internal SurfaceBody(IEnumerable<Face> given)
        {
            faces = new Faces();
            foreach (Face f in given) { f.SurfaceBody = this; faces.AddItem(f); }
        }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kSurfaceBodyObject;
        /// <summary>The part's definition for a solid body, the work surface for a surface body.</summary>
        public virtual object Parent { get; internal set; }
        public virtual string Name { get; set; } = "Solid1";
        public virtual bool IsSolid { get; internal set; } = true;
        public bool IsTransient { get; internal set; }

        public virtual bool Visible
        {
            get => visible;
            set => Undo.Set(ref visible, value, v => visible = v);
        }

        /// <summary>The size of the box along its own axis i (0..2).</summary>
        internal double Size(int i) => max[i] - min[i];

        /// <summary>Corner i: bit 0 picks max X, bit 1 max Y, bit 2 max Z; placed by the transform.</summary>
        internal Point Corner(int i)
        {
            var p = new Point((i & 1) != 0 ? max[0] : min[0], (i & 2) != 0 ? max[1] : min[1], (i & 4) != 0 ? max[2] : min[2]);
            p.TransformBy(transform);
            return p;
        }

        public virtual Faces Faces { get { Build(); return faces; } }
        public virtual Edges Edges { get { Build(); return edges; } }

        private void Build()
        {
            if (faces == null && min != null)
            {
                faces = new Faces();
                // The side of axis k at its min or max; its two edge vectors turn its normal outwards.
                for (int k = 0; k < 3; k++)
                    foreach (bool high in new[] { false, true })
                    {
                        int a = (k + 1) % 3, b = (k + 2) % 3, c = high ? 1 << k : 0;
                        Point o = Corner(c);
                        Vector u = o.VectorTo(Corner(c | 1 << a)), v = o.VectorTo(Corner(c | 1 << b));
                        faces.AddItem(high ? new Face(o, u, v) { SurfaceBody = this } : new Face(o, v, u) { SurfaceBody = this });
                    }
            }
            if (faces == null) faces = new Faces();
            if (edges != null) return;
            edges = new Edges();
            if (min != null)
            {
                // Edge along axis k from the corner with bit k clear to the one with it set.
                for (int k = 0; k < 3; k++)
                    for (int c = 0; c < 8; c++)
                        if ((c & (1 << k)) == 0) edges.AddItem(new Edge(this, Corner(c), Corner(c | (1 << k))));
                return;
            }
            foreach (Face f in faces)
            {
                Point[] p = f.CornerPoints();
                for (int i = 0; i < 4; i++) edges.AddItem(new Edge(this, p[i], p[(i + 1) % 4]));
            }
        }

        internal void TransformBy(Matrix m) { transform.PreMultiplyBy(m); faces = null; edges = null; }

        internal SurfaceBody Copy(bool transient)
            => new SurfaceBody(new Point(min[0], min[1], min[2]), new Point(max[0], max[1], max[2])) { transform = transform.Copy(), Name = Name, IsTransient = transient };

        /// <summary>The box around the body's faces.</summary>
        public virtual Box RangeBox
        {
            get
            {
                var lo = new[] { double.MaxValue, double.MaxValue, double.MaxValue };
                var hi = new[] { double.MinValue, double.MinValue, double.MinValue };
                foreach (Face f in Faces)
                    foreach (Point p in f.CornerPoints())
                    {
                        double[] xyz = { p.X, p.Y, p.Z };
                        for (int i = 0; i < 3; i++) { lo[i] = Math.Min(lo[i], xyz[i]); hi[i] = Math.Max(hi[i], xyz[i]); }
                    }
                return new Box { MinPoint = new Point(lo[0], lo[1], lo[2]), MaxPoint = new Point(hi[0], hi[1], hi[2]) };
            }
        }

        /// <summary>The volume (exact for a box, whatever the precision asked; none for a surface).</summary>
        public double Volume(double precisionPercent) => IsSolid && min != null ? Size(0) * Size(1) * Size(2) : 0;
        internal Point Center { get { Point a = Corner(0), b = Corner(7); return new Point((a.X + b.X) / 2, (a.Y + b.Y) / 2, (a.Z + b.Z) / 2); } }

        /// <summary>Two triangles a face, each face with its own four vertices; indices are 1-based.</summary>
        public void CalculateFacetsWithOptions(double chordalTolerance, NameValueMap options, out int vertexCount, out int facetCount,
            out double[] vertexCoordinates, out double[] normalVectors, out int[] vertexIndices)
            => CalculateFacets(chordalTolerance, out vertexCount, out facetCount, out vertexCoordinates, out normalVectors, out vertexIndices);

        /// <summary>
        /// The tolerance is not used, and each rectangular face always gives the same two
        /// triangles. Inventor uses the tolerance to decide how finely curved faces are facetted.
        /// </summary>
        public void CalculateFacets(double tolerance, out int vertexCount, out int facetCount,
            out double[] vertexCoordinates, out double[] normalVectors, out int[] vertexIndices)
        {
            var coords = new List<double>();
            var normals = new List<double>();
            var indices = new List<int>();
            foreach (Face f in Faces)
            {
                int first = coords.Count / 3 + 1;
                UnitVector n = f.Geometry.Normal;
                foreach (Point p in f.CornerPoints())
                {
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

        internal override object CreateProxy(ComponentOccurrence occurrence) => new SurfaceBodyProxy(this, occurrence);
    }

    public partial class SurfaceBodyProxy : SurfaceBody
    {
        internal SurfaceBodyProxy(SurfaceBody native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kSurfaceBodyProxyObject;
        public SurfaceBody NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        /// <summary>The occurrence the body is seen through.</summary>
        public override object Parent => ContainingOccurrence;
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override bool Visible { get => NativeObject.Visible; set => NativeObject.Visible = value; }
        public override bool IsSolid => NativeObject.IsSolid;

        public override Faces Faces
        {
            get
            {
                var result = new Faces();
                foreach (Face f in NativeObject.Faces) { ContainingOccurrence.CreateGeometryProxy(f, out object p); result.AddItem((Face)p); }
                return result;
            }
        }
    }

    public partial class Faces : InvCollection<Face> { }
    public partial class Edges : InvCollection<Edge> { }
    public partial class EdgeLoops : InvCollection<EdgeLoop> { }

    /// <summary>A planar rectangular face: a corner and two perpendicular edge vectors (normal u x v).</summary>
    public partial class Face : InventorObject
    {
        internal Point corner;
        internal Vector u, v;
        protected Face() { }
        public Face(Point corner, Vector u, Vector v) { this.corner = corner; this.u = u.Copy(); this.v = v.Copy(); }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kFaceObject;
        public virtual SurfaceBody SurfaceBody { get; internal set; }
        public virtual SurfaceBody Parent => SurfaceBody;
        /// <summary>
        /// Every face here reports a plane, since this stub has only planar rectangles; Inventor
        /// also reports cylinders, cones and other surface types.
        /// </summary>
        public SurfaceTypeEnum SurfaceType => SurfaceTypeEnum.kPlaneSurface;
        public virtual Plane Geometry => new Plane(corner.Copy(), u.CrossProduct(v).AsUnitVector());
        public SurfaceEvaluator Evaluator => new SurfaceEvaluator(u.CrossProduct(v).Length);
        public Point PointOnFace => At(0.5, 0.5);

        private Point At(double s, double t)
        {
            Point p = corner.Copy();
            Vector a = u.Copy(); a.ScaleBy(s); p.TranslateBy(a);
            Vector b = v.Copy(); b.ScaleBy(t); p.TranslateBy(b);
            return p;
        }

        internal Point[] CornerPoints() => new[] { At(0, 0), At(1, 0), At(1, 1), At(0, 1) };

        public Point GetClosestPointTo(Point point)
        {
            Vector w = corner.VectorTo(point);
            double s = Math.Max(0, Math.Min(1, w.DotProduct(u) / u.DotProduct(u)));
            double t = Math.Max(0, Math.Min(1, w.DotProduct(v) / v.DotProduct(v)));
            return At(s, t);
        }

        /// <summary>Where the plane cuts the face: the segment's two ends, or null when it doesn't cut it.</summary>
        internal Point[] CutBy(Plane plane)
        {
            Point[] c = CornerPoints();
            var ends = new List<Point>();
            for (int i = 0; i < 4; i++)
            {
                Point a = c[i], b = c[(i + 1) % 4];
                double da = plane.DistanceTo(a), db = plane.DistanceTo(b);
                if (Math.Abs(da) < 1e-12 && Math.Abs(db) < 1e-12) return null;   // the face lies in the plane
                if (da * db > 0 || Math.Abs(da - db) < 1e-12) continue;
                Vector d = a.VectorTo(b); d.ScaleBy(da / (da - db));
                Point p = a.Copy(); p.TranslateBy(d);
                if (!ends.Exists(e => e.IsEqualTo(p, 1e-9))) ends.Add(p);
            }
            return ends.Count == 2 ? ends.ToArray() : null;
        }

        /// <summary>The body's edges around the face.</summary>
        public Edges Edges
        {
            get
            {
                var result = new Edges();
                Point[] mine = CornerPoints();
                bool OnFace(Point p) => Array.Exists(mine, c => c.IsEqualTo(p, 1e-9));
                foreach (Edge e in SurfaceBody.Edges)
                    if (OnFace(e.start) && OnFace(e.end)) result.AddItem(e);
                return result;
            }
        }

        public EdgeLoops EdgeLoops
        {
            get { var loops = new EdgeLoops(); loops.AddItem(new EdgeLoop(Edges, true)); return loops; }
        }

        internal override object CreateProxy(ComponentOccurrence occurrence) => new FaceProxy(this, occurrence);
    }

    public partial class FaceProxy : Face
    {
        internal FaceProxy(Face native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kFaceProxyObject;
        public Face NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override SurfaceBody SurfaceBody { get { ContainingOccurrence.CreateGeometryProxy(NativeObject.SurfaceBody, out object p); return (SurfaceBody)p; } }
        public override Plane Geometry => NativeObject.Geometry.TransformedBy(ContainingOccurrence.Transformation);
    }

    public partial class EdgeLoop : InventorObject
    {
        internal EdgeLoop(Edges edges, bool outer) { Edges = edges; IsOuterEdgeLoop = outer; }
        public Edges Edges { get; }
        public bool IsOuterEdgeLoop { get; }
    }

    /// <summary>A straight edge of a body between two points.</summary>
    public partial class Edge : InventorObject
    {
        internal readonly Point start, end;
        protected Edge() { }
        internal Edge(SurfaceBody body, Point start, Point end) { SurfaceBody = body; this.start = start; this.end = end; }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kEdgeObject;
        public virtual SurfaceBody SurfaceBody { get; }
        public virtual SurfaceBody Parent => SurfaceBody;
        /// <summary>
        /// Every edge here reports a line segment, whereas Inventor also reports arcs, circles,
        /// splines and other curve types.
        /// </summary>
        public CurveTypeEnum GeometryType => CurveTypeEnum.kLineSegmentCurve;
        public LineSegment Geometry => new LineSegment(start.Copy(), end.Copy());
        public CurveEvaluator Evaluator => new CurveEvaluator(start.DistanceTo(end));
        internal override object CreateProxy(ComponentOccurrence occurrence) => new EdgeProxy(this, occurrence);
    }

    public partial class EdgeProxy : Edge
    {
        internal EdgeProxy(Edge native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kEdgeProxyObject;
        public Edge NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override SurfaceBody SurfaceBody { get { ContainingOccurrence.CreateGeometryProxy(NativeObject.SurfaceBody, out object p); return (SurfaceBody)p; } }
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

    public partial class WorkSurfaces : InvCollection<WorkSurface>
    {
        private readonly PartComponentDefinition parent;
        internal WorkSurfaces(PartComponentDefinition parent) { this.parent = parent; }

        /// <summary>The host's way of building a construction surface: one surface body spanning the box.</summary>
        public WorkSurface AddBlock(Box box) => Add(new SurfaceBody(box.MinPoint, box.MaxPoint));

        /// <summary>The host's way of building a part's surface: a work surface whose one body has these planar faces.</summary>
        public WorkSurface AddByFaces(params Face[] faces) => Add(new SurfaceBody(faces));

        private WorkSurface Add(SurfaceBody body)
        {
            var s = new WorkSurface(parent, "Srf" + (items.Count + 1));
            s.SurfaceBodies.Add(body);
            Undo.Record(() => items.Remove(s));
            return AddItem(s);
        }
    }

    public partial class WorkSurface : InventorObject
    {
        private bool visible = true;
        protected WorkSurface() { }
        internal WorkSurface(PartComponentDefinition parent, string name) { Parent = parent; Name = name; SurfaceBodies = new SurfaceBodies(this, false); }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkSurfaceObject;
        public virtual object Parent { get; }
        public virtual string Name { get; set; }
        public virtual SurfaceBodies SurfaceBodies { get; }

        public virtual bool Visible
        {
            get => visible;
            set => Undo.Set(ref visible, value, v => visible = v);
        }

        internal override object CreateProxy(ComponentOccurrence occurrence) => new WorkSurfaceProxy(this, occurrence);
    }

    public partial class WorkSurfaceProxy : WorkSurface
    {
        internal WorkSurfaceProxy(WorkSurface native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkSurfaceProxyObject;
        public WorkSurface NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override object Parent => ContainingOccurrence.Parent;
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override bool Visible { get => NativeObject.Visible; set => NativeObject.Visible = value; }
    }

    public abstract partial class ComponentDefinition
    {
        public MassProperties MassProperties => new MassProperties(this);
    }

    /// <summary>Volume and centre of mass of a definition's solid blocks (an assembly's: of its occurrences, placed).</summary>
    public partial class MassProperties : InventorObject
    {
        private readonly ComponentDefinition definition;
        internal MassProperties(ComponentDefinition definition) { this.definition = definition; }

        public double Volume { get { Compute(out double v, out Point _); return v; } }
        /// <summary>
        /// Mass equals Volume here, as if the density were 1; Inventor multiplies the volume by the
        /// material's density.
        /// </summary>
        public double Mass => Volume;
        public Point CenterOfMass { get { Compute(out double _, out Point c); return c; } }

        private void Compute(out double volume, out Point center)
        {
            double w = 0, x = 0, y = 0, z = 0;
            void Add(double v, Point c) { w += v; x += v * c.X; y += v * c.Y; z += v * c.Z; }
            if (definition is PartComponentDefinition part)
                foreach (SurfaceBody b in part.SurfaceBodies) { if (b.min != null) Add(b.Volume(0), b.Center); }
            else if (definition is AssemblyComponentDefinition asm)
                foreach (ComponentOccurrence o in asm.Occurrences)
                {
                    if (o.Suppressed) continue;
                    var m = o.Definition.MassProperties;
                    Point c = m.CenterOfMass;
                    c.TransformBy(o.Transformation);
                    Add(m.Volume, c);
                }
            volume = w;
            center = w > 0 ? new Point(x / w, y / w, z / w) : new Point(0, 0, 0);
        }
    }

    public abstract partial class _Document
    {
        /// <summary>The stand-in's model is always current: updating recomputes nothing.</summary>
        public void Update() { }
        public void Update2(bool acceptErrorsAndContinue = false) { }
    }
}
