// Stand-in for Inventor's API: enabled occurrences, sub-occurrence proxies, occurrence patterns,
// and the built-in control that toggles the visibility of the selection.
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
        /// <summary>Every occurrence, at any depth, of the document (given as document, definition or descriptor); nested ones as proxies.</summary>
        public ComponentOccurrencesEnumerator AllReferencedOccurrences(object documentOrDefinition)
        {
            _Document doc = documentOrDefinition as _Document ?? (documentOrDefinition as ComponentDefinition)?.Doc;
            string fileName = (documentOrDefinition as DocumentDescriptor)?.FullDocumentName ?? doc?.FullFileName ?? "";
            var result = new ComponentOccurrencesEnumerator();
            foreach (ComponentOccurrence o in parent.AllOccurrences())
                if (ReferenceEquals(o.Definition, documentOrDefinition)
                    || fileName != "" && string.Equals(o.ReferencedFileName, fileName, StringComparison.OrdinalIgnoreCase)) result.AddItem(o);
            return result;
        }
    }

    /// <summary>Occurrences handed out as a list. A ComponentOccurrences too, as the code converts one to the other.</summary>
    public partial class ComponentOccurrencesEnumerator : ComponentOccurrences
    {
        public ComponentOccurrencesEnumerator() : base(null) { }
    }

    /// <summary>An occurrence of a sub-assembly's component in the context of the occurrence holding it
    /// (made once per pair by ComponentOccurrence.CreateGeometryProxy).</summary>
    public partial class ComponentOccurrenceProxy : ComponentOccurrence
    {
        private readonly ComponentOccurrence container;
        internal ComponentOccurrenceProxy(ComponentOccurrence native, ComponentOccurrence containing)
        {
            NativeObject = native; container = containing;
        }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kComponentOccurrenceProxyObject;
        public ComponentOccurrence NativeObject { get; }
        public override ComponentOccurrence ParentOccurrence => container;
        public override AssemblyComponentDefinition Parent => container.TopDefinition;
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override string ReferencedFileName => NativeObject.ReferencedFileName;
        public override ComponentDefinition Definition => NativeObject.Definition;
        public override bool Suppressed => NativeObject.Suppressed;
        public override bool Grounded { get => NativeObject.Grounded; set => NativeObject.Grounded = value; }
        public override bool Adaptive { get => NativeObject.Adaptive; set => NativeObject.Adaptive = value; }
        internal override string OccurrencePath => container.OccurrencePath + "|" + NativeObject.Name;
        internal override AssemblyComponentDefinition TopDefinition => container.TopDefinition;

        /// <summary>The position in the top assembly: the container's placement applied after the native one.</summary>
        public override Matrix Transformation
        {
            get { Matrix m = NativeObject.Transformation.Copy(); m.PreMultiplyBy(container.Transformation); return m; }
            set
            {
                Matrix inverse = container.Transformation.Copy(); inverse.Invert();
                Matrix m = value.Copy(); m.PreMultiplyBy(inverse);
                NativeObject.Transformation = m;
            }
        }

        /// <summary>Visible in the top assembly's active design view rep.</summary>
        public override bool Visible
        {
            get => !TopDefinition.RepresentationsManager.ActiveDesignViewRepresentation.hidden.Contains(OccurrencePath);
            set => TopDefinition.RepresentationsManager.ActiveDesignViewRepresentation.SetHidden(OccurrencePath, !value);
        }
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

    // ---- the built-in visibility control ----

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
