// Stand-in for Inventor's API: the part geometry the constraint and intersection tools use (cons6):
// planes, work planes, work points, work surfaces, surface bodies with planar faces, and 3D sketch
// intersection curves. A face is a planar rectangle (a corner and two edge vectors); what Inventor
// computes from faces (closest points, plane crossings) is computed plainly from that rectangle.
using System;
using System.Collections.Generic;

namespace Inventor
{
    /// <summary>A plane: a root point and a unit normal.</summary>
    public partial class Plane : InventorObject
    {
        public Plane(Point rootPoint, UnitVector normal) { RootPoint = rootPoint; Normal = normal; }
        public Point RootPoint { get; }
        public UnitVector Normal { get; }
        internal double DistanceTo(Point p) => RootPoint.VectorTo(p).DotProduct(Normal);

        internal Plane TransformedBy(Matrix m)
        {
            Point r = RootPoint.Copy(); r.TransformBy(m);
            Vector n = Normal.Copy(); n.TransformBy(m);
            return new Plane(r, n.AsUnitVector());
        }

        /// <summary>The plane of a planar Face or a WorkPlane (proxies in their occurrence's context).</summary>
        internal static Plane Of(object entity)
        {
            if (entity is Face f) return f.Geometry;
            if (entity is WorkPlane w) return w.Plane;
            throw new ArgumentException("Not a planar entity");
        }
    }

    public partial class PartComponentDefinition
    {
        private WorkPlanes workPlanes;
        private WorkPoints workPoints;
        private WorkSurfaces workSurfaces;
        public WorkPlanes WorkPlanes => workPlanes ?? (workPlanes = new WorkPlanes(this));
        public WorkPoints WorkPoints => workPoints ?? (workPoints = new WorkPoints(this));
        public WorkSurfaces WorkSurfaces => workSurfaces ?? (workSurfaces = new WorkSurfaces(this));

        /// <summary>Deletes each object of the collection (work points and others with a Delete).</summary>
        public void DeleteObjects(ObjectCollection objects, bool retainDependents = false, bool retainDepObjsAndSketches = false, bool retainDepWorkFeatures = false)
        {
            foreach (object o in objects)
            {
                if (o is WorkPoint p) p.Delete(retainDependents);
                else if (o is WorkPlane w) w.Delete();
                else throw new ArgumentException("Can't delete " + o.GetType().Name);
            }
        }
    }

    public partial class AssemblyComponentDefinition
    {
        private WorkPlanes workPlanes;
        public WorkPlanes WorkPlanes => workPlanes ?? (workPlanes = new WorkPlanes(this));
    }

    /// <summary>A document's work planes, the three origin planes first.</summary>
    public partial class WorkPlanes : InvCollection<WorkPlane>
    {
        private readonly ComponentDefinition parent;
        internal WorkPlanes(ComponentDefinition parent)
        {
            this.parent = parent;
            items.Add(new WorkPlane(this, "YZ Plane", new Plane(new Point(0, 0, 0), new UnitVector(1, 0, 0))) { IsCoordinateSystemElement = true });
            items.Add(new WorkPlane(this, "XZ Plane", new Plane(new Point(0, 0, 0), new UnitVector(0, 1, 0))) { IsCoordinateSystemElement = true });
            items.Add(new WorkPlane(this, "XY Plane", new Plane(new Point(0, 0, 0), new UnitVector(0, 0, 1))) { IsCoordinateSystemElement = true });
        }

        public object Parent => parent;

        private WorkPlane Add(Plane plane)
        {
            var w = new WorkPlane(this, "Work Plane" + (items.Count - 2), plane);
            Undo.Record(() => items.Remove(w));
            return AddItem(w);
        }

        /// <summary>A fixed work plane through the origin point; its normal is XAxis x YAxis.</summary>
        public WorkPlane AddFixed(Point originPoint, UnitVector xAxis, UnitVector yAxis, bool construction = false)
            => Add(new Plane(originPoint.Copy(), xAxis.CrossProduct(yAxis).AsUnitVector()));

        /// <summary>The plane midway between two parallel planes (planar faces or work planes).</summary>
        public WorkPlane AddByTwoPlanes(object plane1, object plane2, object quadrantPoint = null, bool construction = false)
        {
            if (parent is AssemblyComponentDefinition) throw new InvalidOperationException("Not supported in an assembly");
            Plane a = Plane.Of(plane1), b = Plane.Of(plane2);
            if (!a.Normal.IsParallelTo(b.Normal, 1e-9)) throw new ArgumentException("The planes are not parallel");
            Vector half = a.Normal.AsVector();
            half.ScaleBy(a.DistanceTo(b.RootPoint) / 2);
            Point root = a.RootPoint.Copy();
            root.TranslateBy(half);
            return Add(new Plane(root, a.Normal));
        }

        internal void Remove(WorkPlane w) { RemoveItem(w); Undo.Record(() => items.Add(w)); }
    }

    public partial class WorkPlane : InventorObject
    {
        private readonly WorkPlanes owner;
        private readonly Plane plane;
        protected WorkPlane() { }
        internal WorkPlane(WorkPlanes owner, string name, Plane plane) { this.owner = owner; Name = name; this.plane = plane; }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPlaneObject;
        public virtual string Name { get; set; }
        public virtual bool Visible { get; set; } = true;
        public virtual bool AutoResize { get; set; }
        public bool IsCoordinateSystemElement { get; internal set; }
        public virtual Plane Plane => plane;
        public virtual object Parent => owner.Parent;

        public virtual void Delete(bool retainDependents = false)
        {
            if (IsCoordinateSystemElement) throw new InvalidOperationException("An origin plane can't be deleted");
            owner.Remove(this);
        }

        internal override object CreateProxy(ComponentOccurrence occurrence) => new WorkPlaneProxy(this, occurrence);
    }

    public partial class WorkPlaneProxy : WorkPlane
    {
        internal WorkPlaneProxy(WorkPlane native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPlaneProxyObject;
        public WorkPlane NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override Plane Plane => NativeObject.Plane.TransformedBy(ContainingOccurrence.Transformation);
        public override object Parent => ContainingOccurrence.Parent;
        public override void Delete(bool retainDependents = false) => NativeObject.Delete(retainDependents);
    }

    /// <summary>A part's work points, the origin's Center Point first.</summary>
    public partial class WorkPoints : InvCollection<WorkPoint>
    {
        private readonly PartComponentDefinition parent;
        internal WorkPoints(PartComponentDefinition parent)
        {
            this.parent = parent;
            items.Add(new WorkPoint(this, "Center Point", new Point(0, 0, 0)) { IsCoordinateSystemElement = true });
        }

        private int made;
        private WorkPoint Add(Point p)
        {
            var w = new WorkPoint(this, "Work Point" + (++made), p);
            Undo.Record(() => items.Remove(w));
            return AddItem(w);
        }

        public WorkPoint AddFixed(Point point, bool construction = false) => Add(point.Copy());

        /// <summary>The point where a 3D sketch line crosses a plane (a work plane or planar face); throws when it doesn't.</summary>
        public WorkPoint AddByCurveAndEntity(object curve, object entity, bool construction = false)
        {
            if (!(curve is SketchLine3D line)) throw new ArgumentException("Not a supported curve");
            Plane plane = Plane.Of(entity);
            double d0 = plane.DistanceTo(line.start), d1 = plane.DistanceTo(line.end);
            if (Math.Abs(d0 - d1) < 1e-12 || d0 * d1 > 0) throw new ArgumentException("The curve doesn't cross the entity");
            Vector v = line.start.VectorTo(line.end);
            v.ScaleBy(d0 / (d0 - d1));
            Point p = line.start.Copy();
            p.TranslateBy(v);
            return Add(p);
        }

        internal void Remove(WorkPoint w) { RemoveItem(w); Undo.Record(() => items.Add(w)); }
    }

    public partial class WorkPoint : InventorObject
    {
        private readonly WorkPoints owner;
        private readonly Point point;
        internal WorkPoint(WorkPoints owner, string name, Point point) { this.owner = owner; Name = name; this.point = point; }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPointObject;
        public string Name { get; set; }
        public bool Visible { get; set; } = true;
        public bool IsCoordinateSystemElement { get; internal set; }
        public Point Point => point.Copy();

        public void Delete(bool retainDependents = false)
        {
            if (IsCoordinateSystemElement) throw new InvalidOperationException("The origin point can't be deleted");
            owner.Remove(this);
        }
    }

    public partial class WorkSurfaces : InvCollection<WorkSurface>
    {
        private readonly PartComponentDefinition parent;
        internal WorkSurfaces(PartComponentDefinition parent) { this.parent = parent; }

        /// <summary>The host's way of building a part's surface: a work surface whose one body has these planar faces.</summary>
        public WorkSurface AddByFaces(params Face[] faces)
        {
            var s = new WorkSurface { Name = "Srf" + (items.Count + 1) };
            s.SurfaceBodies.AddItem(new SurfaceBody(s, faces));
            return AddItem(s);
        }
    }

    public partial class WorkSurface : InventorObject
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkSurfaceObject;
        public string Name { get; set; }
        public bool Visible { get; set; } = true;
        public SurfaceBodies SurfaceBodies { get; } = new SurfaceBodies();
    }

    public partial class SurfaceBodies : InvCollection<SurfaceBody> { }

    public partial class SurfaceBody : InventorObject
    {
        internal SurfaceBody(object parent, IEnumerable<Face> faces)
        {
            Parent = parent;
            foreach (Face f in faces) { f.SurfaceBody = this; Faces.AddItem(f); }
        }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kSurfaceBodyObject;
        public object Parent { get; }
        public Faces Faces { get; } = new Faces();
    }

    public partial class Faces : InvCollection<Face> { }

    /// <summary>A planar rectangular face: a corner and two perpendicular edge vectors.</summary>
    public partial class Face : InventorObject
    {
        internal Point corner;
        internal Vector u, v;
        protected Face() { }
        public Face(Point corner, Vector u, Vector v) { this.corner = corner; this.u = u; this.v = v; }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kFaceObject;
        public virtual SurfaceBody SurfaceBody { get; internal set; }
        public SurfaceTypeEnum SurfaceType => SurfaceTypeEnum.kPlaneSurface;
        public virtual Plane Geometry => new Plane(corner.Copy(), u.CrossProduct(v).AsUnitVector());
        public Point PointOnFace => At(0.5, 0.5);

        private Point At(double s, double t)
        {
            Point p = corner.Copy();
            Vector a = u.Copy(); a.ScaleBy(s); p.TranslateBy(a);
            Vector b = v.Copy(); b.ScaleBy(t); p.TranslateBy(b);
            return p;
        }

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
            Point[] c = { At(0, 0), At(1, 0), At(1, 1), At(0, 1) };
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

        internal override object CreateProxy(ComponentOccurrence occurrence) => new FaceProxy(this, occurrence);
    }

    public partial class FaceProxy : Face
    {
        internal FaceProxy(Face native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kFaceProxyObject;
        public Face NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override SurfaceBody SurfaceBody => NativeObject.SurfaceBody;
        public override Plane Geometry => NativeObject.Geometry.TransformedBy(ContainingOccurrence.Transformation);
    }

    public partial class Sketches3D
    {
        internal void Remove(Sketch3D s) { RemoveItem(s); Undo.Record(() => items.Add(s)); }
    }

    public partial class Sketch3D
    {
        private IntersectionCurves intersectionCurves;
        internal readonly List<SketchEntity3D> entities3D = new List<SketchEntity3D>();
        public IntersectionCurves IntersectionCurves => intersectionCurves ?? (intersectionCurves = new IntersectionCurves(this));
        public ObjectsEnumerator SketchEntities3D => new ObjectsEnumerator(entities3D);
        public HealthStatusEnum HealthStatus => HealthStatusEnum.kUpToDateHealth;
        public void Solve() { }
        public virtual void Delete() => ((PartComponentDefinition)Parent).Sketches3D.Remove(this);
    }

    public partial class IntersectionCurves : InvCollection<IntersectionCurve>
    {
        private readonly Sketch3D sketch;
        internal IntersectionCurves(Sketch3D sketch) { this.sketch = sketch; }

        /// <summary>The curves where a surface body meets a plane: one 3D sketch line per face the plane cuts.</summary>
        public IntersectionCurve Add(object entity1, object entity2)
        {
            if (!(entity1 is SurfaceBody body)) throw new ArgumentException("Not a supported body");
            Plane plane = Plane.Of(entity2);
            var curve = new IntersectionCurve();
            foreach (Face f in body.Faces)
            {
                Point[] ends = f.CutBy(plane);
                if (ends == null) continue;
                var line = new SketchLine3D(sketch, "Line" + (sketch.entities3D.Count + 1), ends[0], ends[1]);
                sketch.entities3D.Add(line);
                curve.SketchEntities.AddItem(line);
            }
            return AddItem(curve);
        }
    }

    public partial class IntersectionCurve : InventorObject
    {
        public ObjectsEnumerator SketchEntities { get; } = new ObjectsEnumerator();
    }

    public partial class SketchLine3D : SketchEntity3D
    {
        internal readonly Point start, end;
        internal SketchLine3D(Sketch3D parent, string name, Point start, Point end) : base(parent, name) { this.start = start; this.end = end; }
        public Point StartPoint => start.Copy();
        public Point EndPoint => end.Copy();
    }

    public partial class SketchPoint3D : SketchEntity3D
    {
        private readonly Point point;
        internal SketchPoint3D(Sketch3D parent, string name, Point point) : base(parent, name) { this.point = point; }
        public Point Geometry => point.Copy();
    }
}
