// Stand-in for Inventor's API: design view representations (each with its own component visibility;
// the manager and levels of detail are in LevelsOfDetail.cs), attributes on them, occurrences inside
// sub-assemblies (proxies, in Asm5Geometry.cs), virtual components, browser panes and the view's camera.
// The active design view rep's visibility is the occurrences' own Visible; every other rep keeps
// the paths of the occurrences it hides ("Sub:1|Bolt:1").
using System;
using System.Collections;
using System.Collections.Generic;

namespace Inventor
{
    public partial class AssemblyComponentDefinition
    {
        /// <summary>Every occurrence at every depth, top-level ones first, those inside sub-assemblies as proxies.</summary>
        internal List<ComponentOccurrence> AllOccurrences()
        {
            var all = new List<ComponentOccurrence>();
            foreach (ComponentOccurrence o in Occurrences) Collect(o, all);
            return all;
        }

        private static void Collect(ComponentOccurrence o, List<ComponentOccurrence> all)
        {
            all.Add(o);
            foreach (ComponentOccurrence s in o.SubOccurrences) Collect(s, all);
        }
    }

    public partial class ComponentOccurrences
    {
        /// <summary>Places a virtual component: no file, its own iProperties.</summary>
        public ComponentOccurrence AddVirtual(string name, Matrix position)
        {
            var occ = new VirtualOccurrence(parent, name, position ?? new Matrix());
            Undo.Record(() => items.Remove(occ));
            return AddItem(occ);
        }
    }

    public partial class ComponentOccurrence
    {
        /// <summary>Where the occurrence sits in the top assembly: names joined by "|".</summary>
        internal virtual string OccurrencePath => Name;

        /// <summary>The assembly whose design view reps rule this occurrence's visibility.</summary>
        internal virtual AssemblyComponentDefinition TopDefinition => Parent;

        /// <summary>The occurrences of a sub-assembly, as proxies in this occurrence's context.</summary>
        public virtual ComponentOccurrencesEnumerator SubOccurrences
        {
            get
            {
                var e = new ComponentOccurrencesEnumerator();
                if (Definition is AssemblyComponentDefinition a)
                    foreach (ComponentOccurrence native in a.Occurrences)
                    {
                        CreateGeometryProxy(native, out object proxy);
                        e.AddItem((ComponentOccurrence)proxy);
                    }
                return e;
            }
        }

        public ComponentOccurrence ContainingOccurrence => ParentOccurrence;

        internal override object CreateProxy(ComponentOccurrence occurrence) => new ComponentOccurrenceProxy(this, occurrence);
    }

    /// <summary>A virtual component's occurrence: its definition is its own, not a file's.</summary>
    internal class VirtualOccurrence : ComponentOccurrence
    {
        private readonly VirtualComponentDefinition definition;
        internal VirtualOccurrence(AssemblyComponentDefinition parent, string name, Matrix position) : base(parent, "", name + ":1", position)
        {
            definition = new VirtualComponentDefinition(parent.Doc, name);
        }
        public override ComponentDefinition Definition => definition;
        public override DocumentTypeEnum DefinitionDocumentType => DocumentTypeEnum.kAssemblyDocumentObject;
        public override ComponentOccurrencesEnumerator SubOccurrences => new ComponentOccurrencesEnumerator();
    }

    public abstract partial class ComponentDefinition
    {
        /// <summary>The iProperties: the document's, a virtual component's own.</summary>
        public virtual PropertySets PropertySets => Doc.PropertySets;
    }

    public partial class VirtualComponentDefinition : ComponentDefinition
    {
        private readonly PropertySets propertySets = new PropertySets();
        internal VirtualComponentDefinition(Document assembly, string name) : base(assembly)
        {
            DisplayName = name;
            propertySets["Design Tracking Properties"]["Part Number"].Value = name;
        }
        public string DisplayName { get; set; }
        public override PropertySets PropertySets => propertySets;
    }

    public partial class DesignViewRepresentations : InvCollection<DesignViewRepresentation>
    {
        private readonly RepresentationsManager manager;
        internal DesignViewRepresentations(RepresentationsManager manager) { this.manager = manager; }

        /// <summary>A new rep that starts with the active rep's visibility and becomes the active one; a name in use throws.</summary>
        public DesignViewRepresentation Add(string name = "", bool reserved = false)
            => Add(name == "" ? "View" + (Count + 1) : name, reserved, DesignViewTypeEnum.kPublicDesignViewType);

        internal DesignViewRepresentation Add(string name, bool reserved, DesignViewTypeEnum type)
        {
            foreach (DesignViewRepresentation d in items)
                if (string.Equals(d.Name, name, StringComparison.OrdinalIgnoreCase)) throw new ArgumentException("A design view named " + name + " exists already");
            var rep = new DesignViewRepresentation(manager, name, type);
            DesignViewRepresentation active = manager.ActiveDesignViewRepresentation;
            if (active != null)
            {
                active.Capture();
                rep.hidden.AddRange(active.hidden);
            }
            Undo.Record(() => RemoveItem(rep));
            AddItem(rep);
            if (active != null) rep.Activate();
            return rep;
        }

        internal void Remove(DesignViewRepresentation rep) => RemoveItem(rep);
    }

    public partial class DesignViewRepresentation : InventorObject
    {
        internal readonly List<string> hidden = new List<string>();
        private readonly RepresentationsManager manager;

        internal DesignViewRepresentation(RepresentationsManager manager, string name, DesignViewTypeEnum type)
        {
            this.manager = manager; Name = name; DesignViewType = type;
        }

        public RepresentationsManager Parent => manager;
        public string Name { get; set; }
        public DesignViewTypeEnum DesignViewType { get; }
        public bool Locked { get; set; }
        public AttributeSets AttributeSets { get; } = new AttributeSets();
        private bool IsActive => manager.ActiveDesignViewRepresentation == this;
        private IEnumerable TopOccurrences => (IEnumerable)manager.Parent.Occurrences ?? new ComponentOccurrence[0];

        internal void SetHidden(string path, bool hide)
        {
            hidden.Remove(path);
            if (hide) hidden.Add(path);
        }

        /// <summary>Reads the top-level occurrences' visibility into the rep (only for the active rep).</summary>
        internal void Capture()
        {
            if (!IsActive) return;
            foreach (ComponentOccurrence o in TopOccurrences) SetHidden(o.OccurrencePath, !o.Visible);
        }

        /// <summary>Makes this rep the active one and shows its visibility.</summary>
        public void Activate()
        {
            if (IsActive) return;
            DesignViewRepresentation previous = manager.ActiveDesignViewRepresentation;
            previous.Capture();
            manager.ActiveDesignViewRepresentation = this;
            foreach (ComponentOccurrence o in TopOccurrences) o.Visible = !hidden.Contains(o.OccurrencePath);
            Undo.Record(() => previous.Activate());
        }

        public void HideAll() => SetAll(false);

        private void SetAll(bool visible)
        {
            var all = new ObjectCollection();
            if (manager.Parent is AssemblyComponentDefinition a)
                foreach (ComponentOccurrence o in a.AllOccurrences()) all.Add(o);
            SetVisibilityOfOccurrences(all, visible);
        }

        /// <summary>Shows or hides the occurrences in this rep; a locked rep refuses.</summary>
        public void SetVisibilityOfOccurrences(ObjectCollection occurrences, bool visible)
        {
            if (Locked) throw new InvalidOperationException("The design view representation " + Name + " is locked");
            foreach (ComponentOccurrence o in occurrences)
            {
                if (IsActive && !(o is ComponentOccurrenceProxy)) o.Visible = visible;
                else SetHidden(o.OccurrencePath, !visible);
            }
        }

        /// <summary>Deletes the rep; the active rep and Master can't be deleted.</summary>
        public void Delete()
        {
            if (IsActive) throw new InvalidOperationException("The active design view representation can't be deleted");
            if (DesignViewType == DesignViewTypeEnum.kMasterDesignViewType) throw new InvalidOperationException("The Master design view representation can't be deleted");
            manager.DesignViewRepresentations.Remove(this);
            Undo.Record(() => manager.DesignViewRepresentations.AddItem(this));
        }
    }

    public partial class AttributeSets : InvCollection<AttributeSet>
    {
        /// <summary>Adds a named set; a name in use throws.</summary>
        public AttributeSet Add(string name, bool copyWithOwner = false)
        {
            // copyWithOwner is ignored here, while in Inventor it decides whether the set is
            // copied along with its owner.
            if (NameIsUsed(name)) throw new ArgumentException("Attribute set " + name + " exists already");
            var set = new AttributeSet(name);
            Undo.Record(() => items.Remove(set));
            return AddItem(set);
        }

        public bool NameIsUsed(string name) => items.Exists(s => s.Name == name);
    }

    public partial class AttributeSet : InvCollection<Attribute>
    {
        internal AttributeSet(string name) { Name = name; }
        public string Name { get; }

        public Attribute Add(string attributeName, ValueTypeEnum valueType, object value)
        {
            if (NameIsUsed(attributeName)) throw new ArgumentException("Attribute " + attributeName + " exists already");
            return AddItem(new Attribute(attributeName, valueType, value));
        }

        public bool NameIsUsed(string name) => items.Exists(a => a.Name == name);
    }

    public partial class Attribute : InventorObject
    {
        internal Attribute(string name, ValueTypeEnum valueType, object value) { Name = name; ValueType = valueType; Value = value; }
        public string Name { get; }
        public ValueTypeEnum ValueType { get; }
        public object Value { get; set; }
    }

    public abstract partial class _Document
    {
        [NonSerialized] private BrowserPanes browserPanes;
        public BrowserPanes BrowserPanes => browserPanes ?? (browserPanes = new BrowserPanes(this));
    }

    /// <summary>The document's browser tabs: "Model" (active at first) and "Vault".</summary>
    public partial class BrowserPanes : InvCollection<BrowserPane>
    {
        internal readonly _Document doc;
        internal BrowserPanes(_Document doc)
        {
            this.doc = doc;
            ActivePane = AddItem(new BrowserPane(this, "Model", "AmBrowserArrangement"));
            AddItem(new BrowserPane(this, "Vault", "VaultBrowser"));
        }
        public BrowserPane ActivePane { get; internal set; }
        public NativeBrowserNodeDefinition GetNativeBrowserNodeDefinition(object nativeObject) => new NativeBrowserNodeDefinition(nativeObject);
    }

    public partial class BrowserPane : InventorObject
    {
        private readonly BrowserPanes panes;
        internal BrowserPane(BrowserPanes panes, string name, string internalName)
        {
            this.panes = panes; Name = name; InternalName = internalName; TopNode = new BrowserNode(panes.doc);
        }
        public string Name { get; }
        public string InternalName { get; }
        public BrowserNode TopNode { get; }
        public void Activate() => panes.ActivePane = this;
    }

    public partial class NativeBrowserNodeDefinition : InventorObject
    {
        internal NativeBrowserNodeDefinition(object nativeObject) { NativeObject = nativeObject; }
        public object NativeObject { get; }
    }

    /// <summary>A browser node; the top node finds the nodes of the document's reps and occurrences.</summary>
    public partial class BrowserNode : InventorObject
    {
        private readonly object native;
        internal BrowserNode(object native) { this.native = native; }
        public object NativeObject => native;
        public bool Visible { get; set; } = true;
        public int EnsureVisibleCount { get; private set; }
        /// <summary>
        /// Only counts calls, while Inventor's EnsureVisible expands the parent nodes and scrolls
        /// the browser so the node shows.
        /// </summary>
        public void EnsureVisible() => EnsureVisibleCount++;

        public BrowserNodesEnumerator AllReferencedNodes(NativeBrowserNodeDefinition definition)
        {
            var e = new BrowserNodesEnumerator();
            // Only an assembly document's top node finds anything, and only design view reps and
            // occurrences, so in a part or for other objects the result is empty, while Inventor
            // also returns the nodes of features and other browser objects.
            if (native is AssemblyDocument asm)
            {
                object o = definition.NativeObject;
                bool found = o is DesignViewRepresentation r
                    ? asm.ComponentDefinition.RepresentationsManager.DesignViewRepresentations.items.Contains(r)
                    : o is ComponentOccurrence c && asm.ComponentDefinition.AllOccurrences().Contains(c);
                if (found) e.AddItem(new BrowserNode(o));
            }
            return e;
        }
    }

    public partial class BrowserNodesEnumerator : InvCollection<BrowserNode> { }

    public partial class View
    {
        private Camera camera;
        public Camera Camera => camera ?? (camera = new Camera(this));
        /// <summary>
        /// Fits only counts: Fit and each applied fitted Camera add one and call Update, and the
        /// transition argument is ignored, while Inventor's Fit moves the camera so the whole model
        /// fills the window.
        /// </summary>
        public int Fits { get; internal set; }

        /// <summary>Fits the model to the window.</summary>
        public void Fit(bool transition = true) { Fits++; Update(); }
    }

    public partial class Camera : InventorObject
    {
        private readonly View view;
        private bool fitted;
        internal Camera(View view) { this.view = view; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kCameraObject;
        /// <summary>
        /// Only sets a flag that the next Apply or ApplyWithoutTransition turns into one more Fits,
        /// while Inventor's Camera.Fit adjusts the camera itself to show the whole model.
        /// </summary>
        public void Fit() => fitted = true;
        /// <summary>
        /// Does the same as ApplyWithoutTransition here, while Inventor's Apply animates the change
        /// of view.
        /// </summary>
        public void Apply() => ApplyWithoutTransition();
        public void ApplyWithoutTransition()
        {
            if (fitted) view.Fits++;
            fitted = false;
            view.Update();
        }
    }
}
