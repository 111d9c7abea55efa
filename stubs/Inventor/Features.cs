// Stand-in for Inventor's API: a part's features, their suppression and the end-of-part marker, and
// the user interface environment (part, sheet metal, assembly...) that follows the edited document.
using System;

namespace Inventor
{
    public partial class PartComponentDefinition
    {
        private PartFeatures features;
        /// <summary>How many features lie above the end-of-part marker (Features.Count: at the bottom).</summary>
        internal int endOfPart = -1;

        public PartFeatures Features => features ?? (features = new PartFeatures(this));

        /// <summary>Moves the end-of-part marker to the top (before every feature) or the bottom.</summary>
        public void SetEndOfPartToTopOrBottom(bool top) => MoveEndOfPart(top ? 0 : Features.Count);

        /// <summary>The marker's position: the number of features above it (the host's view of the browser).</summary>
        public int FeaturesAboveEndOfPart => endOfPart < 0 ? Features.Count : endOfPart;

        internal void MoveEndOfPart(int position)
        {
            int old = endOfPart;
            endOfPart = position;
            Undo.Record(() => endOfPart = old);
            Doc.Dirty = true;
        }
    }

    /// <summary>A part's features in browser order; the host adds them by name.</summary>
    public partial class PartFeatures : InvCollection<PartFeature>
    {
        private readonly PartComponentDefinition parent;
        internal PartFeatures(PartComponentDefinition parent) { this.parent = parent; }

        public PartFeature Add(string name)
        {
            var f = new PartFeature(parent, name);
            Undo.Record(() => items.Remove(f));
            return AddItem(f);
        }

        internal int IndexOf(PartFeature f) => items.IndexOf(f) + 1;
    }

    public partial class PartFeature : InventorObject
    {
        private bool suppressed;
        internal PartFeature(PartComponentDefinition parent, string name) { Parent = parent; Name = name; }

        public PartComponentDefinition Parent { get; }
        public string Name { get; set; }

        public bool Suppressed
        {
            get => suppressed;
            set { Undo.Set(ref suppressed, value, v => suppressed = v); Parent.Doc.Dirty = true; }
        }

        /// <summary>Places the end-of-part marker just before or just after this feature.</summary>
        public void SetEndOfPart(bool before)
        {
            int i = Parent.Features.IndexOf(this);
            Parent.MoveEndOfPart(before ? i - 1 : i);
        }
    }

    /// <summary>Inventor's Environment object (named apart so it does not hide System.Environment).</summary>
    public partial class InventorEnvironment : InventorObject
    {
        internal InventorEnvironment(string internalName) { InternalName = internalName; }
        public string InternalName { get; }
    }

    public partial class Application
    {
        /// <summary>The environment of the document being edited: part, sheet metal, assembly, drawing, presentation.</summary>
        public InventorEnvironment ActiveEnvironment
        {
            get
            {
                switch (ActiveEditDocument)
                {
                    case PartDocument p: return new InventorEnvironment(p.ComponentDefinition is SheetMetalComponentDefinition ? "MBxSheetMetalEnvironment" : "PMxPartEnvironment");
                    case AssemblyDocument _: return new InventorEnvironment("AMxAssemblyEnvironment");
                    case DrawingDocument _: return new InventorEnvironment("DLxDrawingEnvironment");
                    case PresentationDocument _: return new InventorEnvironment("PMxPresentationEnvironment");
                    default: return new InventorEnvironment("ZRxZeroDocEnvironment");
                }
            }
        }
    }
}
