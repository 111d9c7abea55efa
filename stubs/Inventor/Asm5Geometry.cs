// Stand-in for Inventor's API: enabled occurrences, sub-occurrence proxies, occurrence patterns,
// browser panes and the built-in control that toggles the visibility of the selection.
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace Inventor
{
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
