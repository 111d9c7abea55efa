// Stand-in for Inventor's API: work planes, work axes and work points of part and assembly
// definitions (the origin ones made with the collection, hidden, as Inventor's Origin folder), their
// proxies, and the transient planes and lines that give their geometry.
using System;

namespace Inventor
{
    public partial class TransientGeometry
    {
        public Plane CreatePlane(Point rootPoint, Vector normal) => new Plane(rootPoint.Copy(), new UnitVector(normal.X, normal.Y, normal.Z));
    }

    public partial class Plane : InventorObject
    {
        public Plane(Point rootPoint, UnitVector normal) { RootPoint = rootPoint; Normal = normal; }
        public Point RootPoint { get; set; }
        public UnitVector Normal { get; set; }
        /// <summary>The signed distance along the normal (negative behind the plane).</summary>
        public double DistanceTo(Point p) => RootPoint.VectorTo(p).DotProduct(Normal);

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

    public partial class Line : InventorObject
    {
        public Line(Point rootPoint, Vector direction) { RootPoint = rootPoint; Direction = direction; }
        public Point RootPoint { get; set; }
        public Vector Direction { get; set; }
    }

    public abstract partial class ComponentDefinition
    {
        private WorkPlanes workPlanes;
        private WorkAxes workAxes;
        private WorkPoints workPoints;
        public WorkPlanes WorkPlanes => workPlanes ?? (workPlanes = new WorkPlanes(this));
        public WorkAxes WorkAxes => workAxes ?? (workAxes = new WorkAxes(this));
        public WorkPoints WorkPoints => workPoints ?? (workPoints = new WorkPoints(this));
    }

    /// <summary>What work planes, axes and points share: name, visibility, origin flag, proxy.</summary>
    public abstract partial class WorkFeature : InventorObject
    {
        private bool visible = true;
        private string name;
        protected WorkFeature() { }
        internal WorkFeature(ComponentDefinition parent, string name, bool origin)
        {
            Parent = parent; this.name = name; IsCoordinateSystemElement = origin; visible = !origin;
        }

        public virtual object Parent { get; }
        public virtual bool IsCoordinateSystemElement { get; }
        public virtual bool Grounded { get; set; }

        /// <summary>Names are unique among the definition's work features of a kind: a name already taken is refused.</summary>
        public virtual string Name
        {
            get => name;
            set
            {
                foreach (WorkFeature f in Siblings())
                    if (f != this && f.name == value) throw new ArgumentException("The name is already used: " + value);
                Undo.Set(ref name, value, v => name = v);
            }
        }

        private System.Collections.IEnumerable Siblings()
        {
            var def = (ComponentDefinition)Parent;
            if (this is WorkPlane) return def.WorkPlanes;
            if (this is WorkAxis) return def.WorkAxes;
            return def.WorkPoints;
        }

        public virtual bool Visible
        {
            get => visible;
            set => Undo.Set(ref visible, value, v => visible = v);
        }

        public virtual void Delete(bool retainDependents = false)
        {
            if (IsCoordinateSystemElement) throw new InvalidOperationException("An origin work feature can't be deleted");
            var def = (ComponentDefinition)Parent;
            if (this is WorkPlane p) def.WorkPlanes.Remove(p);
            else if (this is WorkAxis a) def.WorkAxes.Remove(a);
            else def.WorkPoints.Remove((WorkPoint)this);
        }

        // A proxy's visibility is its own in the assembly (the native's until set), except while its
        // occurrence is edited in place, where it is the native's.
        private bool? shownInAssembly;
        internal bool ProxyVisible(WorkFeature native, ComponentOccurrence occ)
            => occ.Parent.ActiveOccurrence == occ || shownInAssembly == null ? native.Visible : shownInAssembly.Value;

        internal void SetProxyVisible(WorkFeature native, ComponentOccurrence occ, bool value)
        {
            if (occ.Parent.ActiveOccurrence == occ) native.Visible = value;
            else Undo.Set(ref shownInAssembly, value, v => shownInAssembly = v);
        }
    }

    /// <summary>Work features of one kind: Item by number or name; AddFixed names the new one as Inventor does.</summary>
    public abstract partial class WorkFeatures<T> : InvCollection<T> where T : WorkFeature
    {
        protected readonly ComponentDefinition parent;
        protected WorkFeatures(ComponentDefinition parent) { this.parent = parent; }

        protected T AddNew(Func<string, T> make, string prefix)
        {
            int n = 1;
            foreach (T f in items) if (!f.IsCoordinateSystemElement) n++;
            while (items.Exists(f => f.Name == prefix + n)) n++;
            T it = make(prefix + n);
            Undo.Record(() => items.Remove(it));
            return AddItem(it);
        }

        internal void Remove(T it) { int i = items.IndexOf(it); items.RemoveAt(i); Undo.Record(() => items.Insert(i, it)); }
    }

    public partial class WorkPlanes : WorkFeatures<WorkPlane>
    {
        internal WorkPlanes(ComponentDefinition parent) : base(parent)
        {
            var o = new Point(0, 0, 0);
            AddItem(new WorkPlane(parent, "YZ Plane", new Plane(o.Copy(), new UnitVector(1, 0, 0)), true));
            AddItem(new WorkPlane(parent, "XZ Plane", new Plane(o.Copy(), new UnitVector(0, 1, 0)), true));
            AddItem(new WorkPlane(parent, "XY Plane", new Plane(o.Copy(), new UnitVector(0, 0, 1)), true));
        }

        /// <summary>
        /// construction is ignored here, so no construction work plane is made as Inventor's flag
        /// would ask.
        /// </summary>
        public WorkPlane AddFixed(Point originPoint, UnitVector xAxis, UnitVector yAxis, bool construction = false)
            => AddNew(n => new WorkPlane(parent, n, new Plane(originPoint.Copy(), xAxis.CrossProduct(yAxis).AsUnitVector()), false), "Work Plane");

        /// <summary>The plane midway between two parallel planes (planar faces or work planes).</summary>
        public WorkPlane AddByTwoPlanes(object plane1, object plane2, object quadrantPoint = null, bool construction = false)
        {
            if (parent is AssemblyComponentDefinition) throw new InvalidOperationException("Not supported in an assembly");
            Plane a = Plane.Of(plane1), b = Plane.Of(plane2);
            // Non-parallel planes throw here, and quadrantPoint and construction are ignored,
            // while Inventor's AddByTwoPlanes gives the plane bisecting the angle of two
            // intersecting planes.
            if (!a.Normal.IsParallelTo(b.Normal, 1e-9)) throw new ArgumentException("The planes are not parallel");
            Vector half = a.Normal.AsVector();
            half.ScaleBy(a.DistanceTo(b.RootPoint) / 2);
            Point root = a.RootPoint.Copy();
            root.TranslateBy(half);
            return AddNew(n => new WorkPlane(parent, n, new Plane(root, a.Normal), false), "Work Plane");
        }
    }

    public partial class WorkPlane : WorkFeature
    {
        private readonly Plane plane;
        protected WorkPlane() { }
        internal WorkPlane(ComponentDefinition parent, string name, Plane plane, bool origin) : base(parent, name, origin) { this.plane = plane; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPlaneObject;
        public virtual bool AutoResize { get; set; }
        public virtual Plane Plane => new Plane(plane.RootPoint.Copy(), plane.Normal.AsUnitVector());
        internal override object CreateProxy(ComponentOccurrence occurrence) => new WorkPlaneProxy(this, occurrence);
    }

    public partial class PartComponentDefinition
    {
        /// <summary>Deletes each work feature of the collection.</summary>
        public void DeleteObjects(ObjectCollection objects, bool retainDependents = false, bool retainDepObjsAndSketches = false, bool retainDepWorkFeatures = false)
        {
            // Only work features are accepted here, and only retainDependents is passed on, which
            // Delete then ignores, while Inventor's DeleteObjects also removes features, sketches
            // and other objects and honours the retain flags.
            foreach (object o in objects)
            {
                if (o is WorkFeature f) f.Delete(retainDependents);
                else throw new ArgumentException("Can't delete " + o.GetType().Name);
            }
        }
    }

    public partial class WorkPlaneProxy : WorkPlane
    {
        internal WorkPlaneProxy(WorkPlane native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPlaneProxyObject;
        public WorkPlane NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override object Parent => ContainingOccurrence.Parent;
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override bool Visible { get => ProxyVisible(NativeObject, ContainingOccurrence); set => SetProxyVisible(NativeObject, ContainingOccurrence, value); }
        public override bool IsCoordinateSystemElement => NativeObject.IsCoordinateSystemElement;
        public override void Delete(bool retainDependents = false) => NativeObject.Delete(retainDependents);
        public override Plane Plane => NativeObject.Plane.TransformedBy(ContainingOccurrence.Transformation);
    }

    public partial class WorkAxes : WorkFeatures<WorkAxis>
    {
        internal WorkAxes(ComponentDefinition parent) : base(parent)
        {
            AddItem(new WorkAxis(parent, "X Axis", new Line(new Point(0, 0, 0), new UnitVector(1, 0, 0)), true));
            AddItem(new WorkAxis(parent, "Y Axis", new Line(new Point(0, 0, 0), new UnitVector(0, 1, 0)), true));
            AddItem(new WorkAxis(parent, "Z Axis", new Line(new Point(0, 0, 0), new UnitVector(0, 0, 1)), true));
        }

        /// <summary>
        /// construction is ignored here, unlike Inventor, where it makes a construction work axis.
        /// </summary>
        public WorkAxis AddFixed(Point point, UnitVector axisVector, bool construction = false)
            => AddNew(n => new WorkAxis(parent, n, new Line(point.Copy(), axisVector.AsUnitVector()), false), "Work Axis");
    }

    public partial class WorkAxis : WorkFeature
    {
        private readonly Line line;
        protected WorkAxis() { }
        internal WorkAxis(ComponentDefinition parent, string name, Line line, bool origin) : base(parent, name, origin) { this.line = line; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkAxisObject;
        public virtual Line Line => new Line(line.RootPoint.Copy(), line.Direction.Copy());
        internal override object CreateProxy(ComponentOccurrence occurrence) => new WorkAxisProxy(this, occurrence);
    }

    public partial class WorkAxisProxy : WorkAxis
    {
        /// <summary>
        /// No Line override: a proxy's Line is the native's, in the part's own space and not placed
        /// by the occurrence's Transformation, while Inventor gives a proxy's geometry in the
        /// assembly's space.
        /// </summary>
        internal WorkAxisProxy(WorkAxis native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkAxisProxyObject;
        public WorkAxis NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override object Parent => ContainingOccurrence.Parent;
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override bool Visible { get => ProxyVisible(NativeObject, ContainingOccurrence); set => SetProxyVisible(NativeObject, ContainingOccurrence, value); }
        public override bool IsCoordinateSystemElement => NativeObject.IsCoordinateSystemElement;
        public override void Delete(bool retainDependents = false) => NativeObject.Delete(retainDependents);
    }

    public partial class WorkPoints : WorkFeatures<WorkPoint>
    {
        internal WorkPoints(ComponentDefinition parent) : base(parent)
        {
            AddItem(new WorkPoint(parent, "Center Point", new Point(0, 0, 0), true));
        }

        /// <summary>A work point fixed in space: its definition is a FixedWorkPointDef in a part, an AssemblyWorkPointDef in an assembly.</summary>
        public WorkPoint AddFixed(Point point, bool construction = false)
            => AddNew(n => new WorkPoint(parent, n, point.Copy(), false), "Work Point");

        /// <summary>The point where a 3D sketch line crosses a plane (a work plane or planar face); throws when it doesn't.</summary>
        public WorkPoint AddByCurveAndEntity(object curve, object entity, object proximityPoint = null, bool construction = false)
        {
            // Only a 3D sketch line is accepted and proximityPoint is ignored, while Inventor's
            // AddByCurveAndEntity also takes other curves and edges and uses the proximity point
            // to pick among several crossings.
            if (!(curve is SketchLine3D line)) throw new ArgumentException("Not a supported curve");
            Plane plane = Plane.Of(entity);
            double d0 = plane.DistanceTo(line.start), d1 = plane.DistanceTo(line.end);
            if (Math.Abs(d0 - d1) < 1e-12 || d0 * d1 > 0) throw new ArgumentException("The curve doesn't cross the entity");
            Vector v = line.start.VectorTo(line.end);
            v.ScaleBy(d0 / (d0 - d1));
            Point p = line.start.Copy();
            p.TranslateBy(v);
            return AddNew(n => new WorkPoint(parent, n, p, false), "Work Point");
        }
    }

    public partial class WorkPoint : WorkFeature
    {
        internal Point point;
        protected WorkPoint() { }
        internal WorkPoint(ComponentDefinition parent, string name, Point point, bool origin) : base(parent, name, origin) { this.point = point; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPointObject;
        public virtual Point Point => point.Copy();

        /// <summary>Moves the fixed work point.</summary>
        public virtual void SetFixed(Point p) => Undo.Set(ref point, p.Copy(), v => point = v);

        public virtual object Definition
        {
            get
            {
                // A point made by AddByCurveAndEntity also reports a FixedWorkPointDef here, while
                // in Inventor the definition's type follows how the point was made.
                if (Parent is AssemblyComponentDefinition) return new AssemblyWorkPointDef(this);
                return new FixedWorkPointDef(this);
            }
        }

        internal override object CreateProxy(ComponentOccurrence occurrence) => new WorkPointProxy(this, occurrence);
    }

    public partial class WorkPointProxy : WorkPoint
    {
        internal WorkPointProxy(WorkPoint native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPointProxyObject;
        public WorkPoint NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        /// <summary>As Inventor's: the definition holding the native point (the part's), not the assembly's.</summary>
        public override object Parent => NativeObject.Parent;
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override bool Visible { get => ProxyVisible(NativeObject, ContainingOccurrence); set => SetProxyVisible(NativeObject, ContainingOccurrence, value); }
        public override bool IsCoordinateSystemElement => NativeObject.IsCoordinateSystemElement;
        public override void Delete(bool retainDependents = false) => NativeObject.Delete(retainDependents);
        /// <summary>The position in the assembly: the native one placed by the occurrence.</summary>
        public override Point Point { get { Point p = NativeObject.Point; p.TransformBy(ContainingOccurrence.Transformation); return p; } }
        public override void SetFixed(Point p) => throw new InvalidOperationException("A proxy can't be moved");
    }

    /// <summary>The definition of a part's fixed work point: setting Point moves it.</summary>
    public partial class FixedWorkPointDef : InventorObject
    {
        private readonly WorkPoint owner;
        internal FixedWorkPointDef(WorkPoint owner) { this.owner = owner; }
        public WorkPoint Parent => owner;
        public Point Point
        {
            get => owner.point.Copy();
            set => Undo.Set(ref owner.point, value.Copy(), v => owner.point = v);
        }
    }

    /// <summary>The definition of an assembly's work point: setting Point moves it.</summary>
    public partial class AssemblyWorkPointDef : InventorObject
    {
        private readonly WorkPoint owner;
        internal AssemblyWorkPointDef(WorkPoint owner) { this.owner = owner; }
        public WorkPoint Parent => owner;
        public Point Point
        {
            get => owner.point.Copy();
            set => Undo.Set(ref owner.point, value.Copy(), v => owner.point = v);
        }
    }
}
