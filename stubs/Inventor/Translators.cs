// Stand-in for Inventor's API: the translator add-ins (PDF, DWF, DWG, DXF, STEP, SAT, 3D PDF) with
// their translation context, options and data medium, linked/embedded files (OLE references), the
// active design project, a drawing's sheets and the view's SaveAsBitmap. The translators are no real
// PDF/DWG/STEP writers: they write, at the asked path (in a folder that exists), a text file holding
// what they were given (the document's name, the sheets printed and the options), so what reached
// them can be read back.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;

namespace Inventor
{
    public enum IOMechanismEnum { kFileBrowseIOMechanism = 13059, kDataDropIOMechanism = 13060, kUnspecifiedIOMechanism = 13061 }
    public enum PrintRangeEnum { kPrintCurrentSheet = 14081, kPrintAllSheets = 14082, kPrintSheetRange = 14083 }

    public partial class Application
    {
        private ApplicationAddIns addIns;
        public ApplicationAddIns ApplicationAddIns => addIns ?? (addIns = new ApplicationAddIns());
    }

    /// <summary>The add-ins Inventor has loaded: its translator add-ins, found by client id.</summary>
    public partial class ApplicationAddIns : InvCollection<ApplicationAddIn>
    {
        /// <summary>
        /// Only these seven translator add-ins are registered in this stub, whereas Inventor's
        /// ApplicationAddIns holds every loaded add-in, translators and others alike.
        /// </summary>
        internal ApplicationAddIns()
        {
            AddItem(new TranslatorAddIn("{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}", "Translator: PDF", "pdf"));
            AddItem(new TranslatorAddIn("{0AC6FD95-2F4D-42CE-8BE0-8AEA580399E4}", "Translator: DWF", "dwf"));
            AddItem(new TranslatorAddIn("{C24E3AC2-122E-11D5-8E91-0010B541CD80}", "Translator: DWG", "dwg"));
            AddItem(new TranslatorAddIn("{C24E3AC4-122E-11D5-8E91-0010B541CD80}", "Translator: DXF", "dxf"));
            AddItem(new TranslatorAddIn("{90AF7F40-0C01-11D5-8E83-0010B541CD80}", "Translator: STEP", "stp"));
            AddItem(new TranslatorAddIn("{89162634-02B6-11D5-8E80-0010B541CD80}", "Translator: SAT", "sat"));
            AddItem(new TranslatorAddIn("{3EE52B28-D6E0-4EA4-8AA6-C2A266DEBB88}", "Anark Core: 3D PDF", "pdf"));
        }

        public ApplicationAddIn ItemById(string clientId)
        {
            foreach (ApplicationAddIn a in items)
                if (string.Equals(a.ClientId, clientId, StringComparison.OrdinalIgnoreCase)) return a;
            throw new ArgumentException("No add-in " + clientId);
        }

        protected override string NameOf(ApplicationAddIn item) => item.DisplayName;
    }

    public partial class ApplicationAddIn : InventorObject
    {
        public string ClientId { get; protected set; }
        public string DisplayName { get; protected set; }
        public bool Activated { get; private set; }
        /// <summary>
        /// Activation here only sets the flag, whereas Inventor loads and starts the add-in.
        /// </summary>
        public void Activate() => Activated = true;
        public void Deactivate() => Activated = false;
    }

    public partial class TranslatorAddIn : ApplicationAddIn
    {
        private readonly string format;
        internal TranslatorAddIn(string clientId, string displayName, string format)
        {
            ClientId = clientId; DisplayName = displayName; this.format = format;
        }


        /// <summary>Every translator here takes options for a document.</summary>
        public bool HasSaveCopyAsOptions(object SourceObject, TranslationContext Context, NameValueMap DefaultOptions) => SourceObject is Document;

        /// <summary>Writes the translation to the data medium's file: what it was given, one line each; a missing folder throws.</summary>
        public void SaveCopyAs(object SourceObject, TranslationContext Context, NameValueMap Options, DataMedium TargetData)
        {
            if (!Activated) throw new InvalidOperationException(DisplayName + " is not activated");
            var doc = (Document)SourceObject;
            if (string.IsNullOrEmpty(TargetData.FileName)) throw new ArgumentException("No file name given");
            var lines = new List<string> { "Translator: " + DisplayName + " (" + format + ")", "Document: " + doc.FullFileName };
            if (doc is DrawingDocument dwg)
                foreach (Sheet s in SheetsPrinted(dwg, Options)) lines.Add("Sheet: " + s.Name);
            for (int i = 1; i <= Options.Count; i++) lines.Add(Options.Name(i) + "=" + Options[i]);
            System.IO.File.WriteAllLines(TargetData.FileName, lines);
        }

        private static IEnumerable<Sheet> SheetsPrinted(DrawingDocument dwg, NameValueMap options)
        {
            var range = PrintRangeEnum.kPrintAllSheets;
            for (int i = 1; i <= options.Count; i++)
                if (options.Name(i) == "Sheet_Range") range = (PrintRangeEnum)Convert.ToInt32(options[i]);
            // Only the current-sheet choice narrows the output. kPrintSheetRange falls through to
            // all sheets because this stub never reads the range's begin and end sheets, unlike
            // Inventor's PDF translator, which prints just that range.
            if (range == PrintRangeEnum.kPrintCurrentSheet)
                return dwg.ActiveSheet == null ? new Sheet[0] : new[] { dwg.ActiveSheet };
            return dwg.Sheets.Cast<Sheet>();
        }
    }

    public partial class TranslationContext : InventorObject
    {
        public IOMechanismEnum Type { get; set; } = IOMechanismEnum.kUnspecifiedIOMechanism;
    }

    public partial class DataMedium : InventorObject
    {
        public string FileName { get; set; } = "";
    }

    public partial class TransientObjects
    {
        public TranslationContext CreateTranslationContext() => new TranslationContext();
        public DataMedium CreateDataMedium() => new DataMedium();
    }

    /// <summary>Files linked to or embedded in a document (an export attached to its source).</summary>
    public abstract partial class Document
    {
        private ReferencedOLEFileDescriptors oleFiles;
        public ReferencedOLEFileDescriptors ReferencedOLEFileDescriptors
        {
            get
            {
                if (oleFiles == null) oleFiles = new ReferencedOLEFileDescriptors();
                foreach (ReferencedOLEFileDescriptor d in oleFiles.items) d.owner = oleFiles;   // not saved: set again after a load
                return oleFiles;
            }
        }
    }

    public partial class ReferencedOLEFileDescriptors : InvCollection<ReferencedOLEFileDescriptor>
    {
        public ReferencedOLEFileDescriptor Add(string FullFileName, OLEDocumentTypeEnum Type = OLEDocumentTypeEnum.kOLEDocumentLinkObject)
        {
            if (!System.IO.File.Exists(FullFileName)) throw new FileNotFoundException("File not found", FullFileName);
            var d = new ReferencedOLEFileDescriptor(this)
            {
                FullFileName = Path.GetFullPath(FullFileName),
                OLEDocumentType = Type,
                EmbeddedData = Type == OLEDocumentTypeEnum.kOLEDocumentEmbeddingObject ? System.IO.File.ReadAllBytes(FullFileName) : null,
            };
            return AddItem(d);
        }

        public ReferencedOLEFileDescriptor ItemByName(string FullFileName)
        {
            foreach (ReferencedOLEFileDescriptor d in items)
                if (string.Equals(d.FullFileName, FullFileName, StringComparison.OrdinalIgnoreCase)) return d;
            throw new ArgumentException("No linked or embedded file " + FullFileName);
        }

        internal void Remove(ReferencedOLEFileDescriptor d) => RemoveItem(d);
        protected override string NameOf(ReferencedOLEFileDescriptor item) => item.DisplayName;
    }

    public partial class ReferencedOLEFileDescriptor : InventorObject
    {
        [NonSerialized] internal ReferencedOLEFileDescriptors owner;
        internal ReferencedOLEFileDescriptor(ReferencedOLEFileDescriptors owner) { this.owner = owner; }
        public string FullFileName { get; internal set; }
        public string DisplayName => Path.GetFileName(FullFileName);
        public OLEDocumentTypeEnum OLEDocumentType { get; internal set; }
        /// <summary>The file's content, kept in the document when embedded.</summary>
        public byte[] EmbeddedData { get; internal set; }
        public void Delete() => owner.Remove(this);
    }

    public partial class DesignProject
    {
        public string ContentCenterPath { get; set; } = "";
    }

    public partial class View
    {
        public int Left { get; set; }
        public int Top { get; set; }
        /// <summary>
        /// The window size is fixed at 1024 by 768 in this stub unless it is set, whereas Inventor
        /// reports the view window's actual extents.
        /// </summary>
        public int Width { get; set; } = 1024;
        public int Height { get; set; } = 768;

        public void GetWindowExtents(out int Top, out int Left, out int Height, out int Width)
        {
            Top = this.Top; Left = this.Left; Height = this.Height; Width = this.Width;
        }

        /// <summary>Saves the view as an image of the asked size (blank: the stand-in renders nothing); 0 takes the view's size.</summary>
        public void SaveAsBitmap(string FileName, int Width = 0, int Height = 0)
        {
            using (var bmp = new Bitmap(Width > 0 ? Width : this.Width, Height > 0 ? Height : this.Height))
            {
                using (Graphics g = Graphics.FromImage(bmp)) g.Clear(Color.White);
                ImageFormat f;
                switch (Path.GetExtension(FileName).ToLowerInvariant())
                {
                    case ".png": f = ImageFormat.Png; break;
                    case ".jpg": case ".jpeg": f = ImageFormat.Jpeg; break;
                    case ".gif": f = ImageFormat.Gif; break;
                    case ".tif": case ".tiff": f = ImageFormat.Tiff; break;
                    default: f = ImageFormat.Bmp; break;
                }
                bmp.Save(FileName, f);
            }
        }
    }
}
