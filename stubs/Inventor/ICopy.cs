// Stand-in for Inventor's API: what iCopy uses besides the unified pieces (work points: WorkFeatures.cs,
// proxies of occurrences: Asm5Geometry.cs, constraints: Constraints.cs, representations:
// LevelsOfDetail.cs/ViewReps.cs, document descriptors: SheetMetal.cs): opening and placing with
// options, searching work points along a vector, client graphics and transient sphere bodies.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace Inventor
{
    public partial class Application
    {
        public AssemblyOptions AssemblyOptions { get; } = new AssemblyOptions();
        public DisplayOptions DisplayOptions { get; } = new DisplayOptions();

        /// <summary>The windows open: one for each open, visible document.</summary>
        public Views Views { get { var v = new Views(); foreach (Document d in Documents) if (d.Visible) v.AddItem(d.Window); return v; } }
    }

    public partial class FileManager : InventorObject
    {
        /// <summary>The design view that was active when the file was saved.</summary>
        public string GetLastActiveDesignViewRepresentation(string fullFileName)
            => Storage.Read(fullFileName).Definition.RepresentationsManager.ActiveDesignViewRepresentation.Name;
    }

    public partial class AssemblyOptions : InventorObject { public bool DeferUpdate { get; set; } }
    public partial class DisplayOptions : InventorObject { public double ViewTransitionTime { get; set; } = 1; }

    public partial class Documents
    {
        /// <summary>Opens "name&lt;level of detail&gt;" (the stand-in has one level of detail, the file itself) with the design view named in the options active.</summary>
        public Document OpenWithOptions(string fullDocumentName, NameValueMap options, bool openVisible = true)
        {
            int lt = fullDocumentName.IndexOf('<');
            Document d = Open(lt >= 0 ? fullDocumentName.Substring(0, lt) : fullDocumentName, openVisible);
            for (int n = 1; n <= options.Count; n++)
                if (options.Name(n) == "DesignViewRepresentation") d.Definition.RepresentationsManager.DesignViewRepresentations[options[n]].Activate();
            return d;
        }
    }

    public abstract partial class _Document
    {
        public ModelingSettings ModelingSettings { get; } = new ModelingSettings();

        /// <summary>As Update: the stand-in's model is always current.</summary>
        public void Rebuild() { }
        public bool Rebuild2(bool acceptErrorsAndContinue = false) => true;
    }

    public partial class ModelingSettings : InventorObject { public bool AdaptivelyUsedInAssembly { get; set; } = true; }

    public abstract partial class Document
    {
        /// <summary>Closing a document another open one refers to only hides it, as Inventor keeps it loaded.</summary>
        internal bool ReferencedByOpenDocument()
        {
            foreach (Document d in app.Documents)
                if (d != this) foreach (string n in d.ReferencedFileNames())
                        if (string.Equals(n, fullFileName, StringComparison.OrdinalIgnoreCase)) return true;
            return false;
        }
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

    public partial class PartComponentDefinition
    {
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

    public partial class PartFeature
    {
        public HealthStatusEnum HealthStatus { get; set; } = HealthStatusEnum.kUpToDateHealth;
    }

    public partial class AssemblyComponentDefinition
    {
        [NonSerialized] private ClientGraphicsCollection clientGraphics;
        public ClientGraphicsCollection ClientGraphicsCollection => clientGraphics ?? (clientGraphics = new ClientGraphicsCollection());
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
    }

    public partial class ComponentOccurrence
    {
        private bool adaptive;
        internal NameValueMap Options;
        public virtual bool Adaptive { get => adaptive; set => Undo.Set(ref adaptive, value, v => adaptive = v); }

        public DocumentDescriptor ReferencedDocumentDescriptor
            => new DocumentDescriptor(new FileDescriptor(Parent.Doc, ReferencedFileName));
    }

    public partial class Matrix
    {
        public bool IsEqualTo(Matrix m, double tolerance = 1e-8)
        {
            for (int i = 0; i < 4; i++) for (int j = 0; j < 4; j++) if (Math.Abs(c[i, j] - m.c[i, j]) > tolerance) return false;
            return true;
        }
    }

    /// <summary>Transient bodies: spheres and their unions, recorded as the spheres they hold.</summary>
    public partial class TransientBRep : InventorObject
    {
        public SurfaceBody CreateSolidSphere(Point center, double radius)
        {
            var b = new SurfaceBody { IsTransient = true };
            b.Spheres.Add(new KeyValuePair<Point, double>(center.Copy(), radius));
            return b;
        }

        public void DoBoolean(SurfaceBody blankBody, SurfaceBody toolBody, BooleanTypeEnum booleanType)
        {
            if (booleanType != BooleanTypeEnum.kBooleanTypeUnion) throw new NotSupportedException("Only unions of spheres are kept");
            blankBody.Spheres.AddRange(toolBody.Spheres);
        }
    }

    public partial class SurfaceBody
    {
        [NonSerialized] private List<KeyValuePair<Point, double>> spheres;
        public List<KeyValuePair<Point, double>> Spheres => spheres ?? (spheres = new List<KeyValuePair<Point, double>>());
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
        public InvColor Color { get; set; }
        public bool Deleted { get; private set; }
        public void Delete() => Deleted = true;
    }
}
