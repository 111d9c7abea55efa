// Stand-in for Inventor's API: assembly occurrences and the proxies that stand for a part's objects
// in the context of an occurrence. A proxy is made once per occurrence and object, so the same proxy
// comes back every time (picks and dictionaries compare them by identity).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace Inventor
{
    public abstract partial class InventorObject
    {
        /// <summary>Makes the proxy of this object in the context of an occurrence.</summary>
        internal virtual object CreateProxy(ComponentOccurrence occurrence)
            => throw new ArgumentException(GetType().Name + " has no proxy");
    }

    public partial class ComponentOccurrences : InvCollection<ComponentOccurrence>
    {
        private readonly AssemblyComponentDefinition parent;
        internal ComponentOccurrences(AssemblyComponentDefinition parent) { this.parent = parent; }

        /// <summary>Places the saved document at the position given.</summary>
        public ComponentOccurrence Add(string fullDocumentName, Matrix position)
        {
            string full = Path.GetFullPath(fullDocumentName);
            Document doc = parent.Doc.app.Documents.Resolve(full);
            int n = 1;
            string baseName = Path.GetFileNameWithoutExtension(full);
            foreach (ComponentOccurrence o in items)
                if (o.ReferencedFileName.Equals(full, StringComparison.OrdinalIgnoreCase)) n++;
            var occ = new ComponentOccurrence(parent, full, baseName + ":" + n, position ?? new Matrix());
            Undo.Record(() => items.Remove(occ));
            return AddItem(occ);
        }

        internal void Remove(ComponentOccurrence occ) => RemoveItem(occ);
    }

    public partial class ComponentOccurrence : InventorObject
    {
        internal string referencedFileName;
        [NonSerialized] internal Dictionary<object, object> proxies;

        protected ComponentOccurrence() { }
        internal ComponentOccurrence(AssemblyComponentDefinition parent, string referencedFileName, string name, Matrix transformation)
        {
            Parent = parent; this.referencedFileName = referencedFileName; Name = name; Transformation = transformation;
        }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kComponentOccurrenceObject;
        public virtual AssemblyComponentDefinition Parent { get; }
        public virtual string Name { get; set; }
        public virtual Matrix Transformation { get; set; }
        public virtual bool Visible { get; set; } = true;
        public virtual bool Grounded { get; set; }
        public virtual bool Suppressed { get; protected set; }
        public virtual string ReferencedFileName => referencedFileName;
        public virtual ComponentOccurrence ParentOccurrence => null;

        /// <summary>The definition of the referenced document.</summary>
        public virtual ComponentDefinition Definition
        {
            get
            {
                Document d = Parent.Doc.app.Documents.Resolve(referencedFileName);
                return d.Definition;
            }
        }

        public virtual DocumentTypeEnum DefinitionDocumentType => Definition.Doc.DocumentType;

        /// <summary>Starts editing the occurrence's document in place.</summary>
        public void Edit()
        {
            Application app = Parent.Doc.app;
            Parent.ActiveOccurrence = this;
            app.SetActiveEditObject(Definition.Doc);
        }

        public void ExitEdit(int exitTo = 0)
        {
            Parent.ActiveOccurrence = null;
            Parent.Doc.app.SetActiveEditObject(null);
        }

        /// <summary>The proxy of an object of the occurrence's definition: one proxy per object.</summary>
        public void CreateGeometryProxy(object geometry, out object result)
        {
            if (proxies == null) proxies = new Dictionary<object, object>();
            if (!proxies.TryGetValue(geometry, out result))
            {
                result = ((InventorObject)geometry).CreateProxy(this);
                proxies[geometry] = result;
            }
        }

        public void Delete()
        {
            Parent.Occurrences.Remove(this);
            Undo.Record(() => Parent.Occurrences.AddItem(this));
        }
    }
}
