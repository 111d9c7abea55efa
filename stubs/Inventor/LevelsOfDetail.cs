// Stand-in for Inventor's API: an assembly's representations manager (design views: ViewReps.cs), levels of detail,
// occurrence suppression per level of detail, and the user interface's active environment.
// A level of detail remembers which top-level occurrences it suppresses; activating it applies that.
using System;
using System.Collections.Generic;

namespace Inventor
{
    public enum DesignViewTypeEnum { kMasterDesignViewType = 60417, kPublicDesignViewType, kPrivateDesignViewType }

    public abstract partial class ComponentDefinition
    {
        private RepresentationsManager representationsManager;
        public RepresentationsManager RepresentationsManager => representationsManager ?? (representationsManager = new RepresentationsManager(this));

        /// <summary>The occurrences of an assembly (Nothing for a part), as the code reads them on a ComponentDefinition.</summary>
        public ComponentOccurrences Occurrences => (this as AssemblyComponentDefinition)?.Occurrences;
    }

    public partial class RepresentationsManager : InventorObject
    {
        internal RepresentationsManager(ComponentDefinition parent)
        {
            Parent = parent;
            DesignViewRepresentations = new DesignViewRepresentations(this);
            ActiveDesignViewRepresentation = DesignViewRepresentations.Add("Master", false, DesignViewTypeEnum.kMasterDesignViewType);
            if (parent is AssemblyComponentDefinition)
            {
                LevelOfDetailRepresentations = new LevelOfDetailRepresentations(this);
                ActiveLevelOfDetailRepresentation = LevelOfDetailRepresentations[1];
            }
        }

        public ComponentDefinition Parent { get; }
        public DesignViewRepresentations DesignViewRepresentations { get; }
        public DesignViewRepresentation ActiveDesignViewRepresentation { get; internal set; }
        public LevelOfDetailRepresentations LevelOfDetailRepresentations { get; }
        public LevelOfDetailRepresentation ActiveLevelOfDetailRepresentation { get; internal set; }
    }

    public partial class LevelOfDetailRepresentations : InvCollection<LevelOfDetailRepresentation>
    {
        private readonly RepresentationsManager manager;
        internal LevelOfDetailRepresentations(RepresentationsManager manager)
        {
            this.manager = manager;
            AddItem(new LevelOfDetailRepresentation(manager, "Master", LevelOfDetailEnum.kMasterLevelOfDetail));
            AddItem(new LevelOfDetailRepresentation(manager, "All Components Suppressed", LevelOfDetailEnum.kAllComponentsSuppressedLevelOfDetail));
            AddItem(new LevelOfDetailRepresentation(manager, "All Parts Suppressed", LevelOfDetailEnum.kAllPartsSuppressedLevelOfDetail));
            AddItem(new LevelOfDetailRepresentation(manager, "All Content Center Suppressed", LevelOfDetailEnum.kAllContentSuppressedLevelOfDetail));
        }

        /// <summary>Adds a custom level of detail holding the suppression now shown.</summary>
        public LevelOfDetailRepresentation Add(string name = "")
        {
            var lod = new LevelOfDetailRepresentation(manager, name == "" ? "LevelofDetail" + (Count - 3) : name, LevelOfDetailEnum.kCustomLevelOfDetail);
            foreach (ComponentOccurrence o in ((AssemblyComponentDefinition)manager.Parent).Occurrences)
                if (o.Suppressed) lod.suppressed.Add(o.Name);
            return AddItem(lod);
        }
    }

    public partial class LevelOfDetailRepresentation : InventorObject
    {
        private readonly RepresentationsManager manager;
        internal readonly List<string> suppressed = new List<string>();

        internal LevelOfDetailRepresentation(RepresentationsManager manager, string name, LevelOfDetailEnum kind)
        {
            this.manager = manager; Name = name; LevelOfDetail = kind;
        }

        public string Name { get; set; }
        public LevelOfDetailEnum LevelOfDetail { get; }
        public RepresentationsManager Parent => manager;

        /// <summary>Makes this level of detail the assembly's active one and shows its suppression.</summary>
        public void Activate(bool saveDirtyRep = false)
        {
            // saveDirtyRep is ignored in this stub, and a custom level of detail records each
            // suppression as it is made. In Inventor, the flag decides whether changes to a dirty
            // active level of detail are saved before switching.
            manager.ActiveLevelOfDetailRepresentation = this;
            foreach (ComponentOccurrence o in ((AssemblyComponentDefinition)manager.Parent).Occurrences)
                o.ShowSuppressed(Suppresses(o));
        }

        private bool Suppresses(ComponentOccurrence o)
        {
            switch (LevelOfDetail)
            {
                case LevelOfDetailEnum.kAllComponentsSuppressedLevelOfDetail: return true;
                case LevelOfDetailEnum.kAllPartsSuppressedLevelOfDetail: return o.DefinitionDocumentType == DocumentTypeEnum.kPartDocumentObject;
                case LevelOfDetailEnum.kAllContentSuppressedLevelOfDetail: return (o.Definition as PartComponentDefinition)?.IsContentMember == true;
                default: return suppressed.Contains(o.Name);
            }
        }
    }

    public partial class AssemblyDocument
    {
        /// <summary>The name of the active level of detail.</summary>
        public string LevelOfDetailName => ComponentDefinition.RepresentationsManager.ActiveLevelOfDetailRepresentation.Name;
    }

    public partial class ComponentOccurrence
    {
        /// <summary>Suppresses the occurrence in the active level of detail.</summary>
        public void Suppress(bool skipDocumentSave = false) => SetSuppressed(true);

        public void Unsuppress() => SetSuppressed(false);

        internal void ShowSuppressed(bool value) => Suppressed = value;

        private void SetSuppressed(bool value)
        {
            LevelOfDetailRepresentation lod = Parent.RepresentationsManager.ActiveLevelOfDetailRepresentation;
            bool old = Suppressed;
            Suppressed = value;
            lod.suppressed.Remove(Name);
            if (value) lod.suppressed.Add(Name);
            Undo.Record(() =>
            {
                Suppressed = old;
                lod.suppressed.Remove(Name);
                if (old) lod.suppressed.Add(Name);
            });
        }
    }

    public partial class UserInterfaceManager
    {
        internal Application app;

        /// <summary>The environment of the document being edited (a part edited in place gives the part's).</summary>
        public UIEnvironment ActiveEnvironment
        {
            get
            {
                // In this stub, only the type of the document being edited picks the name.
                // Inventor also reports environments entered inside a document, such as sketch
                // editing, and this stub never gives those.
                Document d = app?.ActiveEditDocument;
                if (d is PartDocument p) return new UIEnvironment(p.ComponentDefinition is SheetMetalComponentDefinition ? "MBxSheetMetalEnvironment" : "PMxPartEnvironment");
                if (d is AssemblyDocument) return new UIEnvironment("AMxAssemblyEnvironment");
                if (d is DrawingDocument) return new UIEnvironment("DLxDrawingEnvironment");
                if (d is PresentationDocument) return new UIEnvironment("PRxPresentationEnvironment");
                return new UIEnvironment("ZRxZeroDocEnvironment");
            }
        }
    }

    /// <summary>Inventor's Environment object (named apart so that System.Environment stays reachable in the code).</summary>
    public partial class UIEnvironment : InventorObject
    {
        internal UIEnvironment(string internalName) { InternalName = internalName; }
        public string InternalName { get; }
    }
}
