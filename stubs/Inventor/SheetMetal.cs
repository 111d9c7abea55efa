// Stand-in for Inventor's API: sheet-metal parts (thickness, the sheet's faces, Unfold and the flat
// pattern), document units, occurrences' BOM structure, AllReferencedOccurrences and a document's
// ReferencedDocumentDescriptors. The flat pattern is computed plainly from the faces the host gives.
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

    public partial class SheetMetalComponentDefinition
    {
        private readonly List<double> faceLengths = new List<double>();
        private readonly List<double> faceWidths = new List<double>();
        private FlatPattern flatPattern;

        /// <summary>The sheet's thickness (cm).</summary>
        public Parameter Thickness { get; } = new Parameter("Thickness", 0.1, "mm");

        /// <summary>The flat pattern, Nothing until the part is unfolded.</summary>
        public FlatPattern FlatPattern => flatPattern;
        public bool HasFlatPattern => flatPattern != null;

        /// <summary>The host's way to build the sheet: a flat face (cm), joined to the previous one by a bend.</summary>
        public void AddFace(double length, double width)
        {
            faceLengths.Add(length);
            faceWidths.Add(width);
            flatPattern = null;
        }

        /// <summary>Lays the faces out flat one after another; a part without faces can't be unfolded.</summary>
        public void Unfold()
        {
            if (faceLengths.Count == 0) throw new COMException("The flat pattern could not be created: the part has no sheet-metal faces");
            double length = 0, width = 0;
            for (int i = 0; i < faceLengths.Count; i++) { length += faceLengths[i]; width = Math.Max(width, faceWidths[i]); }
            FlatPattern old = flatPattern;
            flatPattern = new FlatPattern(this, length, width);
            Undo.Record(() => flatPattern = old);
        }
    }

    /// <summary>The unfolded sheet: its length and width (cm).</summary>
    public partial class FlatPattern : InventorObject
    {
        internal FlatPattern(SheetMetalComponentDefinition parent, double length, double width)
        {
            Parent = parent; Length = length; Width = width;
        }
        public SheetMetalComponentDefinition Parent { get; }
        public double Length { get; }
        public double Width { get; }
    }

    /// <summary>A model parameter: Value and ModelValue in database units (cm), Units the unit it shows.</summary>
    public partial class Parameter
    {
        public Parameter(string name, double value, string units) { Name = name; Value = value; Units = units; }
        public double ModelValue => Convert.ToDouble(Value);
    }

    public abstract partial class _Document
    {
        public UnitsOfMeasure UnitsOfMeasure { get; } = new UnitsOfMeasure();
    }

    public partial class UnitsOfMeasure : InventorObject
    {
        public UnitsTypeEnum LengthUnits { get; set; } = UnitsTypeEnum.kMillimeterLengthUnits;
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

    public partial class ComponentOccurrences
    {
        /// <summary>Every occurrence, at any depth, of the document of a component definition (or of a document).</summary>
        public ComponentOccurrencesEnumerator AllReferencedOccurrences(object definitionOrDocument)
        {
            Document target = definitionOrDocument is ComponentDefinition cd ? cd.Doc : (Document)definitionOrDocument;
            var result = new ComponentOccurrencesEnumerator();
            Collect(target.FullFileName, result);
            return result;
        }

        private void Collect(string fullFileName, ComponentOccurrencesEnumerator result)
        {
            foreach (ComponentOccurrence o in items)
            {
                if (string.Equals(o.ReferencedFileName, fullFileName, StringComparison.OrdinalIgnoreCase)) result.AddItem(o);
                else if (o.Definition is AssemblyComponentDefinition sub) sub.Occurrences.Collect(fullFileName, result);
            }
        }
    }

    public partial class ComponentOccurrencesEnumerator : InvCollection<ComponentOccurrence> { }

    public abstract partial class Document
    {
        /// <summary>One descriptor for each file the document refers to directly.</summary>
        public DocumentDescriptorsEnumerator ReferencedDocumentDescriptors
        {
            get
            {
                var e = new DocumentDescriptorsEnumerator();
                foreach (string name in ReferencedFileNames()) e.AddItem(new DocumentDescriptor(app, name));
                return e;
            }
        }

        /// <summary>Brings the document up to date: the stand-in holds nothing left to recompute.</summary>
        public void Update() { }
    }

    public partial class DocumentDescriptorsEnumerator : InvCollection<DocumentDescriptor>
    {
        protected override string NameOf(DocumentDescriptor item) => item.FullDocumentName;
    }

    /// <summary>A file a document refers to; the document is opened (invisibly) when it exists.</summary>
    public partial class DocumentDescriptor : InventorObject
    {
        private readonly Application app;
        internal DocumentDescriptor(Application app, string fullDocumentName) { this.app = app; FullDocumentName = fullDocumentName; }
        public string FullDocumentName { get; }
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
