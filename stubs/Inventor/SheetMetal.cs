// Stand-in for Inventor's API: the sheet-metal sub type (BoxBodies.cs computes thickness and flat
// pattern from the body), occurrences' BOM structure and a document's ReferencedDocumentDescriptors.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace Inventor
{
    public partial class PartDocument
    {
        /// <summary>The sub type of sheet-metal parts.</summary>
        public const string SheetMetalSubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}";

        /// <summary>Setting the sheet-metal sub type makes the part a sheet-metal part, and back.</summary>
        partial void SubTypeChanged()
        {
            bool sheetMetal = SubType == SheetMetalSubType;
            if (sheetMetal != (ComponentDefinition is SheetMetalComponentDefinition))
                ComponentDefinition = sheetMetal ? new SheetMetalComponentDefinition(this) : new PartComponentDefinition(this);
        }
    }

    public partial class ComponentOccurrence
    {
        private BOMStructureEnum? bomStructure;

        /// <summary>The occurrence's BOM structure: its definition's unless set on the occurrence.</summary>
        public virtual BOMStructureEnum BOMStructure
        {
            get => bomStructure ?? Definition.BOMStructure;
            set => bomStructure = value;
        }
    }

    public abstract partial class Document
    {
        /// <summary>One descriptor for each file the document refers to directly.</summary>
        public DocumentDescriptorsEnumerator ReferencedDocumentDescriptors
        {
            get
            {
                var e = new DocumentDescriptorsEnumerator();
                foreach (string name in ReferencedFileNames()) e.AddItem(new DocumentDescriptor(new FileDescriptor(this, name)));
                return e;
            }
        }
    }

    public partial class DocumentDescriptorsEnumerator : InvCollection<DocumentDescriptor>
    {
        protected override string NameOf(DocumentDescriptor item) => item.FullDocumentName;
    }

    /// <summary>A file a document refers to, through its file descriptor (so it follows a replaced
    /// reference); the document is opened (invisibly) when it exists.</summary>
    public partial class DocumentDescriptor : InventorObject
    {
        internal DocumentDescriptor(FileDescriptor file) { ReferencedFileDescriptor = file; }
        public FileDescriptor ReferencedFileDescriptor { get; }
        public string FullDocumentName => ReferencedFileDescriptor.FullFileName;
        private Application app => ReferencedFileDescriptor.Owner.app;
        public bool ReferenceMissing => !System.IO.File.Exists(FullDocumentName) && app.Documents.Find(FullDocumentName) == null;
        public bool ReferenceSuppressed => false;
        public Document ReferencedDocument => ReferenceMissing ? null : app.Documents.Resolve(FullDocumentName);

        public DocumentTypeEnum ReferencedDocumentType
        {
            get
            {
                if (!ReferenceMissing) return ReferencedDocument.DocumentType;
                switch (Path.GetExtension(FullDocumentName).ToLowerInvariant())
                {
                    case ".ipt": return DocumentTypeEnum.kPartDocumentObject;
                    case ".iam": return DocumentTypeEnum.kAssemblyDocumentObject;
                    default: return DocumentTypeEnum.kUnknownDocumentObject;
                }
            }
        }
    }
}
