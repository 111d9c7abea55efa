// Stand-in for Inventor's API: documents, their component definitions, property sets and files.
// Save/SaveAs write the document's own state to disk (Storage.cs) and Documents.Open reads it back;
// documents refer to other documents by full file name.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace Inventor
{
    public abstract partial class _Document : InventorObject
    {
        [NonSerialized] internal Application app;
        internal string fullFileName = "";
        internal string displayName;
        internal bool displayNameOverridden;

        public abstract DocumentTypeEnum DocumentType { get; }
        protected abstract string Extension { get; }
        public Application Application => app;
        public Application Parent => app;

        public string FullFileName => fullFileName;
        /// <summary>
        /// FullDocumentName is just the full file name in this stub, while Inventor can append a
        /// representation name in angle brackets, so code that treats the two names as equal works
        /// here but may not in Inventor.
        /// </summary>
        public string FullDocumentName => fullFileName;
        public int FileSaveCounter { get; internal set; }
        public bool Dirty { get; set; }
        public bool Visible { get; set; } = true;
        /// <summary>
        /// IsModifiable is fixed at true in this stub, so every document reports that it can be
        /// edited, unlike Inventor, which reports false for documents it will not let you change,
        /// such as read-only files.
        /// </summary>
        public bool IsModifiable => true;
        public PropertySets PropertySets { get; internal set; } = new PropertySets();
        public SelectSet SelectSet { get; } = new SelectSet();
        public string InternalName { get; internal set; } = "{" + Guid.NewGuid().ToString().ToUpper() + "}";

        /// <summary>The file name shown to the user; setting "" gives back the default (the file's name).</summary>
        public string DisplayName
        {
            get
            {
                if (displayNameOverridden) return displayName;
                return fullFileName != "" ? Path.GetFileName(fullFileName) : displayName;
            }
            set
            {
                if (string.IsNullOrEmpty(value)) { displayNameOverridden = false; return; }
                displayName = value; displayNameOverridden = true;
            }
        }

        internal void Attach(Application application) { app = application; OnAttach(); }
        protected virtual void OnAttach() { }

        public void Activate()
        {
            if (!app.Documents.items.Contains((Document)this)) throw new InvalidOperationException("A closed document can't be activated");
            Visible = true; app.Activate((Document)this);
        }

        public void Close(bool skipSave = false)
        {
            if (this is Document d && d.ReferencedByOpenDocument()) { Visible = false; app.Closed(d); return; }
            app.ApplicationEvents.RaiseClose(this, fullFileName, EventTimingEnum.kBefore, new NameValueMap());
            app.Documents.Remove((Document)this);
            app.Closed((Document)this);
            app.ApplicationEvents.RaiseClose(this, fullFileName, EventTimingEnum.kAfter, new NameValueMap());
        }

        public void Save() => SaveTo(fullFileName, false);
        /// <summary>
        /// Both arguments are ignored here and only this document is saved, whereas Inventor's
        /// Save2 can also save dependent documents or the documents passed in documentsToSave.
        /// </summary>
        public void Save2(bool saveDependents = true, object documentsToSave = null) => Save();

        /// <summary>Save As switches the document to the new name; Save Copy As writes a copy and keeps the name.</summary>
        public void SaveAs(string fileName, bool saveCopyAs) => SaveTo(fileName, saveCopyAs);

        private void SaveTo(string fileName, bool copy)
        {
            if (string.IsNullOrEmpty(fileName)) throw new InvalidOperationException("The document has no file name yet: use SaveAs");
            fileName = Path.GetFullPath(fileName);
            var context = new NameValueMap();
            context.Add("SaveFileName", fileName);
            if (app != null && app.ApplicationEvents.RaiseSave(this, EventTimingEnum.kBefore, context) == HandlingCodeEnum.kEventCanceled)
                return;
            string previous = fullFileName;
            int counter = FileSaveCounter;
            fullFileName = fileName;
            FileSaveCounter = counter + 1;
            Storage.Write((Document)this, fileName);
            if (copy) { fullFileName = previous; FileSaveCounter = counter; }
            else Dirty = false;
            app?.ApplicationEvents.RaiseSave(this, EventTimingEnum.kAfter, context);
        }

        internal void SetFileName(string fileName) => fullFileName = fileName;
    }

    public abstract partial class Document : _Document
    {
        internal static Document Create(DocumentTypeEnum type)
        {
            switch (type)
            {
                case DocumentTypeEnum.kPartDocumentObject: return new PartDocument();
                case DocumentTypeEnum.kAssemblyDocumentObject: return new AssemblyDocument();
                case DocumentTypeEnum.kDrawingDocumentObject: return new DrawingDocument();
                case DocumentTypeEnum.kPresentationDocumentObject: return new PresentationDocument();
                default: throw new ArgumentException("Unsupported document type " + type);
            }
        }

        internal static Document Load(string fileName)
        {
            Document d = Storage.Read(fileName);
            d.SetFileName(Path.GetFullPath(fileName));
            return d;
        }

        private static int counter;
        protected Document()
        {
            counter++;
            displayName = GetType().Name.Replace("Document", "") + counter;
        }

        public File File => new File(this);
        public DocumentsEnumerator ReferencedDocuments
        {
            get { var e = new DocumentsEnumerator(); foreach (Document d in ReferencedDocumentList(false)) e.AddItem(d); return e; }
        }
        public DocumentsEnumerator AllReferencedDocuments
        {
            get { var e = new DocumentsEnumerator(); foreach (Document d in ReferencedDocumentList(true)) e.AddItem(d); return e; }
        }

        /// <summary>The document's component definition (parts and assemblies).</summary>
        internal virtual ComponentDefinition Definition => null;

        /// <summary>The component definition of a part or assembly, late bound as the code uses it on Document.</summary>
        public object ComponentDefinition => Definition;

        /// <summary>Files this document refers to other than through occurrences (a drawing's models, a derived part's source...).</summary>
        internal List<string> references = new List<string>();

        /// <summary>The full file names this document refers to directly.</summary>
        internal virtual IEnumerable<string> ReferencedFileNames() => references.ToArray();

        /// <summary>Points every reference to oldName at newName.</summary>
        internal virtual void ReplaceReference(string oldName, string newName)
        {
            for (int i = 0; i < references.Count; i++)
                if (string.Equals(references[i], oldName, StringComparison.OrdinalIgnoreCase)) references[i] = newName;
        }

        /// <summary>Records that this document refers to a file (the host's way of building drawings and derived parts).</summary>
        public void AddReference(string fullFileName) => references.Add(Path.GetFullPath(fullFileName));

        internal List<Document> ReferencedDocumentList(bool all)
        {
            var result = new List<Document>();
            var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            Collect(this, all, result, seen);
            return result;
        }

        private static void Collect(Document doc, bool all, List<Document> result, HashSet<string> seen)
        {
            foreach (string name in doc.ReferencedFileNames())
            {
                if (!seen.Add(name)) continue;
                Document d = doc.app.Documents.Resolve(name);
                result.Add(d);
                if (all) Collect(d, true, result, seen);
            }
        }
    }

    public partial class PartDocument : Document
    {
        public PartDocument() { ComponentDefinition = new PartComponentDefinition(this); }
        public override DocumentTypeEnum DocumentType => DocumentTypeEnum.kPartDocumentObject;
        public override ObjectTypeEnum Type => ObjectTypeEnum.kPartDocumentObject;
        protected override string Extension => ".ipt";
        public new PartComponentDefinition ComponentDefinition { get; internal set; }
        internal override ComponentDefinition Definition => ComponentDefinition;
        private string subType = "{4D29B490-49B2-11D0-93C3-7E0706000000}";
        /// <summary>The part's kind; setting it converts the part (as Inventor does for sheet metal).</summary>
        public string SubType { get => subType; set { subType = value; SubTypeChanged(); } }
        partial void SubTypeChanged();
    }

    public partial class AssemblyDocument : Document
    {
        public AssemblyDocument() { ComponentDefinition = new AssemblyComponentDefinition(this); }
        public override DocumentTypeEnum DocumentType => DocumentTypeEnum.kAssemblyDocumentObject;
        public override ObjectTypeEnum Type => ObjectTypeEnum.kAssemblyDocumentObject;
        protected override string Extension => ".iam";
        public new AssemblyComponentDefinition ComponentDefinition { get; internal set; }
        internal override ComponentDefinition Definition => ComponentDefinition;
        public ObjectVisibility ObjectVisibility { get; } = new ObjectVisibility();
        internal override IEnumerable<string> ReferencedFileNames()
        {
            var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (string n in ComponentDefinition.ReferencedFileNames()) if (seen.Add(n)) yield return n;
            foreach (string n in references) if (seen.Add(n)) yield return n;
        }

        internal override void ReplaceReference(string oldName, string newName)
        {
            base.ReplaceReference(oldName, newName);
            foreach (ComponentOccurrence o in ComponentDefinition.Occurrences)
                if (string.Equals(o.referencedFileName, oldName, StringComparison.OrdinalIgnoreCase)) o.referencedFileName = newName;
        }
    }

    public partial class DrawingDocument : Document
    {
        public override DocumentTypeEnum DocumentType => DocumentTypeEnum.kDrawingDocumentObject;
        public override ObjectTypeEnum Type => ObjectTypeEnum.kDrawingDocumentObject;
        protected override string Extension => ".idw";
    }

    public partial class PresentationDocument : Document
    {
        public override DocumentTypeEnum DocumentType => DocumentTypeEnum.kPresentationDocumentObject;
        public override ObjectTypeEnum Type => ObjectTypeEnum.kPresentationDocumentObject;
        protected override string Extension => ".ipn";
    }

    public partial class ObjectVisibility : InventorObject
    {
        public bool Sketches { get; set; } = true;
        public bool Sketches3D { get; set; } = true;
        public bool OriginWorkPlanes { get; set; } = true;
        public bool UserWorkPlanes { get; set; } = true;
        public bool OriginWorkAxes { get; set; } = true;
        public bool UserWorkAxes { get; set; } = true;
        public bool OriginWorkPoints { get; set; } = true;
        public bool UserWorkPoints { get; set; } = true;
    }

    public partial class SelectSet : InvCollection<object>
    {
        public void Select(object entity) { if (!items.Contains(entity)) items.Add(entity); }
        public void Clear() => items.Clear();
        public void Remove(object entity) => items.Remove(entity);
        public void SelectMultiple(ObjectCollection entities) { foreach (object o in entities) Select(o); }
    }

    /// <summary>The file behind a document.</summary>
    public partial class File : InventorObject
    {
        private readonly Document doc;
        internal File(Document doc) { this.doc = doc; }
        public string FullFileName => doc.FullFileName;
        public Document Document => doc;
    }

    public abstract partial class ComponentDefinition : InventorObject
    {
        protected ComponentDefinition(Document document) { Document = document; }
        public object Document { get; }
        public object Parent => Document;
        internal Document Doc => (Document)Document;
    }

    public partial class PartComponentDefinition : ComponentDefinition
    {
        public PartComponentDefinition(Document document) : base(document)
        {
            Sketches = new PlanarSketches(this);
            Sketches3D = new Sketches3D(this);
        }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kPartComponentDefinitionObject;
        public PlanarSketches Sketches { get; }
        public Sketches3D Sketches3D { get; }
    }

    public partial class SheetMetalComponentDefinition : PartComponentDefinition
    {
        public SheetMetalComponentDefinition(Document document) : base(document) { }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kSheetMetalComponentDefinitionObject;
    }

    public partial class AssemblyComponentDefinition : ComponentDefinition
    {
        public AssemblyComponentDefinition(Document document) : base(document)
        {
            Occurrences = new ComponentOccurrences(this);
        }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kAssemblyComponentDefinitionObject;
        public ComponentOccurrences Occurrences { get; }

        /// <summary>The occurrence whose part is edited in place, Nothing when the assembly itself is edited.</summary>
        public ComponentOccurrence ActiveOccurrence { get; internal set; }

        internal IEnumerable<string> ReferencedFileNames()
        {
            var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (ComponentOccurrence o in Occurrences)
                if (o.ReferencedFileName != "" && seen.Add(o.ReferencedFileName)) yield return o.ReferencedFileName;
        }
    }
}

namespace Inventor
{
    public partial class PartComponentDefinition
    {
        /// <summary>True for a part placed from the Content Center.</summary>
        public bool IsContentMember { get; set; }
    }

    public abstract partial class ComponentDefinition
    {
        public BOMStructureEnum BOMStructure { get; set; } = BOMStructureEnum.kNormalBOMStructure;
    }

    public abstract partial class _Document
    {
        public DocumentInterests DocumentInterests { get; } = new DocumentInterests();
    }

    /// <summary>The add-ins that have marked a document as theirs.</summary>
    public partial class DocumentInterests : InvCollection<DocumentInterest>
    {
        public DocumentInterest Add(string clientId, string name) => AddItem(new DocumentInterest { ClientId = clientId, Name = name });
        public bool HasInterest(string clientId)
        {
            foreach (DocumentInterest i in items) if (i.ClientId == clientId) return true;
            return false;
        }
    }

    public partial class DocumentInterest : InventorObject
    {
        public string ClientId { get; set; }
        public string Name { get; set; }
    }
}
