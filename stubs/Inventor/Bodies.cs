// Stand-in for Inventor's API: solid and surface bodies with their faces and edges, work surfaces,
// their proxies, and mass properties. A body is a block (an axis-aligned box: 6 faces, 12 edges);
// Inventor builds bodies from features, the host builds them here with AddBlock. Mass properties are
// computed from the blocks (unit density).
using System;

namespace Inventor
{
    public partial class TransientGeometry
    {
        public Box CreateBox() => new Box();
    }

    public partial class Box : InventorObject
    {
        public Point MinPoint { get; set; } = new Point(0, 0, 0);
        public Point MaxPoint { get; set; } = new Point(0, 0, 0);
        public Box Copy() => new Box { MinPoint = MinPoint.Copy(), MaxPoint = MaxPoint.Copy() };
        internal double Volume => (MaxPoint.X - MinPoint.X) * (MaxPoint.Y - MinPoint.Y) * (MaxPoint.Z - MinPoint.Z);
        internal Point Center => new Point((MinPoint.X + MaxPoint.X) / 2, (MinPoint.Y + MaxPoint.Y) / 2, (MinPoint.Z + MaxPoint.Z) / 2);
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

        /// <summary>The host's way of building a body: a block spanning the box.</summary>
        public SurfaceBody AddBlock(Box box)
        {
            var b = new SurfaceBody(parent, (solid ? "Solid" : "Surface") + (items.Count + 1), box.Copy(), solid);
            Undo.Record(() => items.Remove(b));
            return AddItem(b);
        }
    }

    public partial class SurfaceBody : InventorObject
    {
        private bool visible = true;
        private readonly Box block;
        private Faces faces;
        private Edges edges;
        protected SurfaceBody() { }
        internal SurfaceBody(object parent, string name, Box block, bool solid) { Parent = parent; Name = name; this.block = block; IsSolid = solid; }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kSurfaceBodyObject;
        /// <summary>The part's definition for a solid body, the work surface for a surface body.</summary>
        public virtual object Parent { get; }
        public virtual string Name { get; set; }
        public virtual bool IsSolid { get; }
        public virtual Box RangeBox => block.Copy();
        internal double BlockVolume => IsSolid ? block.Volume : 0;
        internal Point BlockCenter => block.Center;

        public virtual bool Visible
        {
            get => visible;
            set => Undo.Set(ref visible, value, v => visible = v);
        }

        public virtual Faces Faces
        {
            get
            {
                if (faces == null) { faces = new Faces(); for (int i = 0; i < 6; i++) faces.AddItem(new Face(this)); }
                return faces;
            }
        }

        public virtual Edges Edges
        {
            get
            {
                if (edges == null) { edges = new Edges(); for (int i = 0; i < 12; i++) edges.AddItem(new Edge(this)); }
                return edges;
            }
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
    }

    public partial class Faces : InvCollection<Face> { }
    public partial class Edges : InvCollection<Edge> { }

    public partial class Face : InventorObject
    {
        protected Face() { }
        internal Face(SurfaceBody body) { SurfaceBody = body; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kFaceObject;
        public virtual SurfaceBody SurfaceBody { get; }
        public virtual object Parent => SurfaceBody;
        internal override object CreateProxy(ComponentOccurrence occurrence) => new FaceProxy(this, occurrence);
    }

    public partial class FaceProxy : Face
    {
        internal FaceProxy(Face native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kFaceProxyObject;
        public Face NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override SurfaceBody SurfaceBody { get { ContainingOccurrence.CreateGeometryProxy(NativeObject.SurfaceBody, out object p); return (SurfaceBody)p; } }
    }

    public partial class Edge : InventorObject
    {
        protected Edge() { }
        internal Edge(SurfaceBody body) { SurfaceBody = body; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kEdgeObject;
        public virtual SurfaceBody SurfaceBody { get; }
        public virtual object Parent => SurfaceBody;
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

    public partial class WorkSurfaces : InvCollection<WorkSurface>
    {
        private readonly PartComponentDefinition parent;
        internal WorkSurfaces(PartComponentDefinition parent) { this.parent = parent; }

        /// <summary>The host's way of building a construction surface: one surface body spanning the box.</summary>
        public WorkSurface AddBlock(Box box)
        {
            var s = new WorkSurface(parent, "Srf" + (items.Count + 1));
            s.SurfaceBodies.AddBlock(box);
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
        public double Mass => Volume;
        public Point CenterOfMass { get { Compute(out double _, out Point c); return c; } }

        private void Compute(out double volume, out Point center)
        {
            double w = 0, x = 0, y = 0, z = 0;
            void Add(double v, Point c) { w += v; x += v * c.X; y += v * c.Y; z += v * c.Z; }
            if (definition is PartComponentDefinition part)
                foreach (SurfaceBody b in part.SurfaceBodies) Add(b.BlockVolume, b.BlockCenter);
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
