// Stand-in for Inventor's API: what iCopy and the Excel work point link use: work points (fixed
// points with a name), units, window extents. Points are held in the part's own coordinates (cm).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace Inventor
{
    public abstract partial class ComponentDefinition
    {
        private WorkPoints workPoints;

        /// <summary>The definition's work points; a new one holds the origin's "Center Point" (hidden, as origin features are).</summary>
        public WorkPoints WorkPoints
        {
            get
            {
                if (workPoints == null) workPoints = new WorkPoints(this);
                if (workPoints.parent == null) { workPoints.parent = this; foreach (WorkPoint w in workPoints.items) w.parent = this; }
                return workPoints;
            }
        }
    }

    public partial class WorkPoints : InvCollection<WorkPoint>
    {
        // The links back to the definition are set again after a document is read from disk.
        [NonSerialized] internal ComponentDefinition parent;
        internal WorkPoints(ComponentDefinition parent)
        {
            this.parent = parent;
            items.Add(new WorkPoint(parent, "Center Point", new Point(0, 0, 0)) { Visible = false });
        }

        /// <summary>A work point fixed at a position, named "Work Point<n>".</summary>
        public WorkPoint AddFixed(Point point, bool construction = false)
        {
            int n = items.Count;
            while (Find("Work Point" + n) != null) n++;
            var wp = new WorkPoint(parent, "Work Point" + n, point.Copy());
            Undo.Record(() => items.Remove(wp));
            return AddItem(wp);
        }

        internal WorkPoint Find(string name) => items.Find(w => w.Name == name);
        internal void Remove(WorkPoint wp) { int i = items.IndexOf(wp); items.Remove(wp); Undo.Record(() => items.Insert(i, wp)); }
    }

    public partial class WorkPoint : InventorObject
    {
        private string name;
        private Point point;
        [NonSerialized] internal ComponentDefinition parent;
        private bool visible = true;
        protected WorkPoint() { }
        internal WorkPoint(ComponentDefinition parent, string name, Point point) { this.parent = parent; this.name = name; this.point = point; }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPointObject;
        public virtual ComponentDefinition Parent => parent;

        /// <summary>Names are unique in a part: a name already taken is refused.</summary>
        public virtual string Name
        {
            get => name;
            set
            {
                WorkPoint other = Parent.WorkPoints.Find(value);
                if (other != null && other != this) throw new ArgumentException("The name is already used: " + value);
                Undo.Set(ref name, value, v => name = v);
            }
        }

        /// <summary>The position (a copy: changing it does not move the work point).</summary>
        public virtual Point Point => point.Copy();
        public virtual bool Visible { get => visible; set => Undo.Set(ref visible, value, v => visible = v); }
        public virtual void SetFixed(Point p) => Undo.Set(ref point, p.Copy(), v => point = v);
        public virtual void Delete(bool retainDependents = false) => Parent.WorkPoints.Remove(this);
        internal override object CreateProxy(ComponentOccurrence occurrence) => new WorkPointProxy(this, occurrence);
    }

    /// <summary>A work point seen through an occurrence: its position in the assembly.</summary>
    public partial class WorkPointProxy : WorkPoint
    {
        internal WorkPointProxy(WorkPoint native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPointProxyObject;
        public WorkPoint NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override ComponentDefinition Parent => NativeObject.Parent;
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override bool Visible { get => NativeObject.Visible; set => NativeObject.Visible = value; }
        public override Point Point { get { Point p = NativeObject.Point; p.TransformBy(ContainingOccurrence.Transformation); return p; } }
        public override void SetFixed(Point p) => throw new InvalidOperationException("A proxy can't be moved");
        public override void Delete(bool retainDependents = false) => NativeObject.Delete(retainDependents);
    }

    public partial class PartComponentDefinition
    {
        /// <summary>Deletes the work points in the collection.</summary>
        public void DeleteObjects(ObjectCollection objects, bool retainDependents = false)
        {
            foreach (object o in objects) ((WorkPoint)o).Delete(retainDependents);
        }
    }

    public abstract partial class _Document
    {
        public UnitsOfMeasure UnitsOfMeasure { get; } = new UnitsOfMeasure();
    }

    public partial class UnitsOfMeasure : InventorObject
    {
        public UnitsTypeEnum LengthUnits { get; set; } = UnitsTypeEnum.kMillimeterLengthUnits;
    }

    public partial class View
    {
        public int Left { get; set; }
        public int Top { get; set; }
        public int Width { get; set; } = 1024;
        public int Height { get; set; } = 768;
        public void GetWindowExtents(ref int top, ref int left, ref int width, ref int height)
        {
            top = Top; left = Left; width = Width; height = Height;
        }
        public void Fit(bool transition = true) { }
    }
}

namespace Inventor
{
    // iCopy: opening with options, document and file descriptors, placing with options, mates,
    // searching work points along a vector, representations, client graphics and transient bodies.

    public partial class Application
    {
        public TransientBRep TransientBRep { get; } = new TransientBRep();
        public FileManager FileManager { get; } = new FileManager();
        public DesignProjectManager DesignProjectManager { get; } = new DesignProjectManager();
        public AssemblyOptions AssemblyOptions { get; } = new AssemblyOptions();
        public DisplayOptions DisplayOptions { get; } = new DisplayOptions();

        /// <summary>The windows open: the active view, showing the active document.</summary>
        public Views Views { get { var v = new Views(); v.AddItem(ActiveView); return v; } }
    }

    public partial class FileManager : InventorObject
    {
        public string GetLastActiveDesignViewRepresentation(string fullFileName) => "Master";
    }

    public partial class DesignProjectManager : InventorObject
    {
        public DesignProject ActiveDesignProject { get; set; } = new DesignProject();
    }

    /// <summary>The project file: its workspace is the folder the host sets (none: everything is inside).</summary>
    public partial class DesignProject : InventorObject
    {
        public string WorkspacePath { get; set; } = "";
    }

    public partial class AssemblyOptions : InventorObject { public bool DeferUpdate { get; set; } }
    public partial class DisplayOptions : InventorObject { public double ViewTransitionTime { get; set; } = 1; }

    public partial class TransactionManager
    {
        public void ClearAllTransactions() => Ended.Clear();
    }

    public partial class Documents
    {
        /// <summary>Opens "name&lt;level of detail&gt;": the stand-in has one level of detail, the file itself.</summary>
        public Document OpenWithOptions(string fullDocumentName, NameValueMap options, bool openVisible = true)
        {
            int lt = fullDocumentName.IndexOf('<');
            return Open(lt >= 0 ? fullDocumentName.Substring(0, lt) : fullDocumentName, openVisible);
        }
    }

    public abstract partial class _Document
    {
        public ModelingSettings ModelingSettings { get; } = new ModelingSettings();
        public int Updates { get; private set; }
        public void Update() => Updates++;
        public void Rebuild() => Updates++;
        public bool Rebuild2(bool acceptErrorsAndContinue = false) { Updates++; return true; }
    }

    public partial class ModelingSettings : InventorObject { public bool AdaptivelyUsedInAssembly { get; set; } = true; }

    public abstract partial class Document
    {
        /// <summary>The documents this one refers to, each through the descriptor of its file.</summary>
        public DocumentDescriptorsEnumerator ReferencedDocumentDescriptors
        {
            get
            {
                var e = new DocumentDescriptorsEnumerator();
                foreach (string name in ReferencedFileNames()) e.AddItem(new DocumentDescriptor(new FileDescriptor(this, name)));
                return e;
            }
        }

        /// <summary>Closing a document another open one refers to only hides it, as Inventor keeps it loaded.</summary>
        internal bool ReferencedByOpenDocument()
        {
            foreach (Document d in app.Documents)
                if (d != this) foreach (string n in d.ReferencedFileNames())
                        if (string.Equals(n, fullFileName, StringComparison.OrdinalIgnoreCase)) return true;
            return false;
        }
    }

    public partial class DocumentDescriptorsEnumerator : InvCollection<DocumentDescriptor> { }

    /// <summary>A reference to a document: follows its file descriptor when that is repointed.</summary>
    public partial class DocumentDescriptor : InventorObject
    {
        internal DocumentDescriptor(FileDescriptor file) { ReferencedFileDescriptor = file; }
        public FileDescriptor ReferencedFileDescriptor { get; }
        internal string FullFileName => ReferencedFileDescriptor.FullFileName;
        public string FullDocumentName => FullFileName;
        public bool ReferenceMissing => ReferencedFileDescriptor.ReferenceMissing;
        public Document ReferencedDocument => ReferencedFileDescriptor.Owner.app.Documents.Resolve(FullFileName);
        public DocumentTypeEnum ReferencedDocumentType => ReferencedDocument.DocumentType;
    }

    public partial class FileDescriptorsEnumerator : FileDescriptors { }

    public partial class FileDescriptor
    {
        internal Document Owner => owner;

        /// <summary>The file referred to.</summary>
        public File ReferencedFile => new File(owner.app.Documents.Resolve(FullFileName));
    }

    public partial class File
    {
        /// <summary>The documents the file holds: the stand-in keeps one document a file.</summary>
        public DocumentsEnumerator AvailableDocuments { get { var e = new DocumentsEnumerator(); e.AddItem(doc); return e; } }
    }

    public partial class AssemblyDocument
    {
        public string LevelOfDetailName => "Master";
    }

    public abstract partial class ComponentDefinition
    {
        /// <summary>An assembly's occurrences (Nothing for a part).</summary>
        public ComponentOccurrences Occurrences => (this as AssemblyComponentDefinition)?.Occurrences;
    }

    public partial class PartComponentDefinition
    {
        private PartFeatures features;
        public PartFeatures Features => features ?? (features = new PartFeatures());

        /// <summary>The work points within the cylinder of that radius around the ray from the point along the direction.</summary>
        public ObjectsEnumerator FindUsingVector(Point originPoint, UnitVector direction, SelectionFilterEnum[] objectTypes,
                                                 bool useCylinder = false, double proximityTolerance = 0, bool visibleObjectsOnly = true)
        {
            var found = new List<object>();
            foreach (WorkPoint wp in WorkPoints)
            {
                if (visibleObjectsOnly && !wp.Visible) continue;
                Vector v = originPoint.VectorTo(wp.Point);
                double along = v.DotProduct(direction);
                if (along < -proximityTolerance) continue;
                double off = Math.Sqrt(Math.Max(0, v.DotProduct(v) - along * along));
                if (off <= proximityTolerance) found.Add(wp);
            }
            return new ObjectsEnumerator(found);
        }
    }

    public partial class PartFeatures : InvCollection<PartFeature> { }

    public partial class PartFeature : InventorObject
    {
        public string Name { get; set; }
        public HealthStatusEnum HealthStatus { get; set; } = HealthStatusEnum.kUpToDateHealth;
    }

    public partial class AssemblyComponentDefinition
    {
        private AssemblyConstraints constraints;
        [NonSerialized] private ClientGraphicsCollection clientGraphics;
        private RepresentationsManager representations;
        public AssemblyConstraints Constraints => constraints ?? (constraints = new AssemblyConstraints());
        public ClientGraphicsCollection ClientGraphicsCollection => clientGraphics ?? (clientGraphics = new ClientGraphicsCollection());
        public RepresentationsManager RepresentationsManager => representations ?? (representations = new RepresentationsManager());
    }

    public partial class ComponentOccurrences
    {
        /// <summary>Places the document as Add does, keeping the options asked for.</summary>
        public ComponentOccurrence AddWithOptions(string fullDocumentName, Matrix position, NameValueMap options)
        {
            ComponentOccurrence occ = Add(fullDocumentName, position);
            occ.Options = options;
            return occ;
        }

        /// <summary>Every occurrence, at any depth, of a document (given as document, definition or descriptor).</summary>
        public ComponentOccurrencesEnumerator AllReferencedOccurrences(object documentOrDefinition)
        {
            string name = documentOrDefinition is DocumentDescriptor dd ? dd.FullFileName
                        : documentOrDefinition is ComponentDefinition cd ? cd.Doc.FullFileName
                        : ((Document)documentOrDefinition).FullFileName;
            var e = new ComponentOccurrencesEnumerator();
            Collect(this, null, Path.GetFullPath(name), e);
            return e;
        }

        private static void Collect(ComponentOccurrences occs, ComponentOccurrence container, string name, ComponentOccurrencesEnumerator e)
        {
            foreach (ComponentOccurrence o in occs)
            {
                ComponentOccurrence seen = container == null ? o : (ComponentOccurrence)o.CreateProxy(container);
                if (string.Equals(Path.GetFullPath(o.ReferencedFileName), name, StringComparison.OrdinalIgnoreCase)) e.AddItem(seen);
                if (o.Definition is AssemblyComponentDefinition sub) Collect(sub.Occurrences, seen, name, e);
            }
        }
    }

    public partial class ComponentOccurrencesEnumerator : InvCollection<ComponentOccurrence> { }

    public partial class ComponentOccurrence
    {
        private bool adaptive;
        internal NameValueMap Options;
        public virtual bool Adaptive { get => adaptive; set => Undo.Set(ref adaptive, value, v => adaptive = v); }

        public DocumentDescriptor ReferencedDocumentDescriptor
            => new DocumentDescriptor(new FileDescriptor(Parent.Doc, ReferencedFileName));

        /// <summary>An occurrence of a subassembly seen from the assembly above: one proxy a container.</summary>
        internal override object CreateProxy(ComponentOccurrence container)
        {
            if (container.proxies == null) container.proxies = new Dictionary<object, object>();
            if (!container.proxies.TryGetValue(this, out object p)) container.proxies[this] = p = new ComponentOccurrenceProxy(this, container);
            return p;
        }
    }

    public partial class ComponentOccurrenceProxy : ComponentOccurrence
    {
        internal ComponentOccurrenceProxy(ComponentOccurrence native, ComponentOccurrence container) { NativeObject = native; ContainingOccurrence = container; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kComponentOccurrenceProxyObject;
        public ComponentOccurrence NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override AssemblyComponentDefinition Parent => ContainingOccurrence.Parent;
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override string ReferencedFileName => NativeObject.ReferencedFileName;
        public override ComponentDefinition Definition => NativeObject.Definition;
        public override ComponentOccurrence ParentOccurrence => ContainingOccurrence;
        public override bool Grounded { get => NativeObject.Grounded; set => NativeObject.Grounded = value; }
        public override bool Adaptive { get => NativeObject.Adaptive; set => NativeObject.Adaptive = value; }

        /// <summary>The position in the top assembly: the native position, then the container's.</summary>
        public override Matrix Transformation
        {
            get { Matrix m = NativeObject.Transformation.Copy(); m.PostMultiplyBy(ContainingOccurrence.Transformation); return m; }
            set => throw new InvalidOperationException("A proxy can't be moved");
        }
    }

    public partial class Matrix
    {
        public bool IsEqualTo(Matrix m, double tolerance = 1e-8)
        {
            for (int i = 0; i < 4; i++) for (int j = 0; j < 4; j++) if (Math.Abs(c[i, j] - m.c[i, j]) > tolerance) return false;
            return true;
        }
    }

    public partial class TransientGeometry
    {
        public Plane CreatePlane(Point rootPoint, Vector normal) => new Plane(rootPoint, normal);
    }

    public partial class Plane : InventorObject
    {
        internal Plane(Point root, Vector normal) { RootPoint = root.Copy(); Normal = normal.AsUnitVector(); }
        public Point RootPoint { get; }
        public UnitVector Normal { get; }
        public double DistanceTo(Point p) => Math.Abs(RootPoint.VectorTo(p).DotProduct(Normal));
    }

    /// <summary>Constraints are recorded with their entities and report healthy; nothing is solved.</summary>
    public partial class AssemblyConstraints : InvCollection<AssemblyConstraint>
    {
        public MateConstraint AddMateConstraint(object entityOne, object entityTwo, object offset,
                                                object entityOneInferredType = null, object entityTwoInferredType = null)
        {
            var c = new MateConstraint { Name = "Mate:" + (items.Count + 1), EntityOne = entityOne, EntityTwo = entityTwo, Offset = offset };
            Undo.Record(() => items.Remove(c));
            return (MateConstraint)AddItem(c);
        }
    }

    public partial class AssemblyConstraint : InventorObject
    {
        public string Name { get; set; }
        [NonSerialized] private object entityOne, entityTwo;
        public object EntityOne { get => entityOne; internal set => entityOne = value; }
        public object EntityTwo { get => entityTwo; internal set => entityTwo = value; }
        public HealthStatusEnum HealthStatus => HealthStatusEnum.kUpToDateHealth;
        public void Delete() { }
    }

    public partial class MateConstraint : AssemblyConstraint
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kMateConstraintObject;
        public object Offset { get; internal set; }
    }

    public partial class RepresentationsManager : InventorObject
    {
        public DesignViewRepresentations DesignViewRepresentations { get; } = new DesignViewRepresentations();
        public LevelOfDetailRepresentations LevelOfDetailRepresentations { get; } = new LevelOfDetailRepresentations();
        public DesignViewRepresentation ActiveDesignViewRepresentation => DesignViewRepresentations["Master"];
    }

    public partial class DesignViewRepresentations : InvCollection<DesignViewRepresentation>
    {
        public DesignViewRepresentations() { AddItem(new DesignViewRepresentation { Name = "Master" }); }
    }

    public partial class DesignViewRepresentation : InventorObject { public string Name { get; set; } }

    public partial class LevelOfDetailRepresentations : InvCollection<LevelOfDetailRepresentation>
    {
        public LevelOfDetailRepresentations() { AddItem(new LevelOfDetailRepresentation { Name = "Master" }); }
    }

    public partial class LevelOfDetailRepresentation : InventorObject { public string Name { get; set; } }

    /// <summary>Transient bodies: spheres and their unions, recorded as the spheres they hold.</summary>
    public partial class TransientBRep : InventorObject
    {
        public SurfaceBody CreateSolidSphere(Point center, double radius)
        {
            var b = new SurfaceBody();
            b.Spheres.Add(new KeyValuePair<Point, double>(center.Copy(), radius));
            return b;
        }

        public void DoBoolean(SurfaceBody blankBody, SurfaceBody toolBody, BooleanTypeEnum booleanType)
        {
            if (booleanType != BooleanTypeEnum.kBooleanTypeUnion) throw new NotSupportedException("Only unions of spheres are kept");
            blankBody.Spheres.AddRange(toolBody.Spheres);
        }
    }

    public partial class SurfaceBody : InventorObject
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kSurfaceBodyObject;
        public List<KeyValuePair<Point, double>> Spheres { get; } = new List<KeyValuePair<Point, double>>();
    }

    /// <summary>Client graphics: recorded, nothing drawn.</summary>
    public partial class ClientGraphicsCollection : InvCollection<ClientGraphics>
    {
        /// <summary>Every graphics ever added, deleted ones included (what the user was shown).</summary>
        public List<ClientGraphics> Shown { get; } = new List<ClientGraphics>();
        public ClientGraphics Add(string clientId)
        {
            var g = new ClientGraphics(this) { ClientId = clientId };
            Shown.Add(g);
            return AddItem(g);
        }
        internal void Remove(ClientGraphics g) => RemoveItem(g);
    }

    public partial class ClientGraphics : InvCollection<GraphicsNode>
    {
        private readonly ClientGraphicsCollection owner;
        internal ClientGraphics(ClientGraphicsCollection owner) { this.owner = owner; }
        public string ClientId { get; set; }
        public GraphicsNode AddNode(int id) => AddItem(new GraphicsNode(this) { Id = id });
        public void Delete() => owner.Remove(this);
        internal void Remove(GraphicsNode n) => RemoveItem(n);
    }

    public partial class GraphicsNode : InventorObject
    {
        private readonly ClientGraphics owner;
        internal GraphicsNode(ClientGraphics owner) { this.owner = owner; }
        public int Id { get; set; }
        public double OverrideOpacity { get; set; } = 1;
        public List<SurfaceGraphics> Graphics { get; } = new List<SurfaceGraphics>();
        public SurfaceGraphics AddSurfaceGraphics(SurfaceBody body) { var g = new SurfaceGraphics(this) { Body = body }; Graphics.Add(g); return g; }
        public void Delete() => owner.Remove(this);
    }

    public partial class SurfaceGraphics : InventorObject
    {
        private readonly GraphicsNode owner;
        internal SurfaceGraphics(GraphicsNode owner) { this.owner = owner; }
        public SurfaceBody Body { get; internal set; }
        public bool BurnThrough { get; set; }
        public Color Color { get; set; }
        public bool Deleted { get; private set; }
        public void Delete() => Deleted = true;
    }

    public partial class TransientObjects
    {
        public Color CreateColor(byte red, byte green, byte blue, double opacity = 1) => new Color { Red = red, Green = green, Blue = blue, Opacity = opacity };
    }

    public partial class Color : InventorObject
    {
        public byte Red { get; set; }
        public byte Green { get; set; }
        public byte Blue { get; set; }
        public double Opacity { get; set; } = 1;
    }
}
