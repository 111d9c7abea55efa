// Stand-in for Inventor's API: file references, Inventor's own file dialog (answered from a queue
// the host fills), materials and the application's options.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace Inventor
{
    public partial class File
    {
        public FileDescriptorsEnumerator ReferencedFileDescriptors
        {
            get
            {
                var list = new FileDescriptorsEnumerator();
                foreach (string name in doc.ReferencedFileNames()) list.AddItem(new FileDescriptor(doc, name));
                return list;
            }
        }
    }

    public partial class FileDescriptors : InvCollection<FileDescriptor>
    {
        protected override string NameOf(FileDescriptor item) => item.FullFileName;
    }

    /// <summary>One file a document refers to.</summary>
    public partial class FileDescriptor : InventorObject
    {
        private readonly Document owner;
        internal FileDescriptor(Document owner, string fullFileName) { this.owner = owner; FullFileName = fullFileName; }
        public string FullFileName { get; private set; }
        public bool ReferenceMissing => !System.IO.File.Exists(FullFileName);

        /// <summary>Points the owner's references to this file at another file.</summary>
        public void ReplaceReference(string fullFileName)
        {
            string full = Path.GetFullPath(fullFileName);
            if (!System.IO.File.Exists(full)) throw new COMException("The file does not exist: " + full);
            owner.ReplaceReference(FullFileName, full);
            FullFileName = full;
            owner.Dirty = true;
        }
    }

    public partial class Application
    {
        /// <summary>The names the user types in Inventor's file dialogs, in order; Nothing is Cancel.</summary>
        public Queue<string> FileDialogAnswers { get; } = new Queue<string>();

        public string UserName { get; set; } = Environment.UserName;

        public void CreateFileDialog(out FileDialog dialog) => dialog = new FileDialog(this);
    }

    /// <summary>Inventor's file dialog: ShowOpen/ShowSave take the host's next queued answer.</summary>
    public partial class FileDialog : InventorObject
    {
        private readonly Application app;
        internal FileDialog(Application app) { this.app = app; }
        public string Filter { get; set; } = "";
        public int FilterIndex { get; set; } = 1;
        public string DialogTitle { get; set; } = "";
        public string InitialDirectory { get; set; } = "";
        public string FileName { get; set; } = "";
        public bool CancelError { get; set; }
        public bool OptionsEnabled { get; set; }
        public bool SuppressResolutionWarnings { get; set; }

        public void ShowOpen() => Answer();
        public void ShowSave() => Answer();

        private void Answer()
        {
            string answer = app.FileDialogAnswers.Count > 0 ? app.FileDialogAnswers.Dequeue() : null;
            if (answer == null)
            {
                FileName = "";
                if (CancelError) throw new COMException("The user cancelled the dialog", unchecked((int)0x80004004));
                return;
            }
            FileName = answer;
        }
    }

    public abstract partial class _Document
    {
        public Materials Materials { get; } = new Materials();

        /// <summary>The document's windows: its own one while it is visible.</summary>
        public Views Views
        {
            get { var v = new Views(); if (Visible && app != null) v.AddItem(Window); return v; }
        }
        [NonSerialized] private View window;
        internal View Window => window ?? (window = new View(app, (Document)this));
    }

    public partial class Views : InvCollection<View> { }

    public partial class Materials : InvCollection<Material>
    {
        public Materials()
        {
            foreach (string n in new[] { "Default", "Steel", "Aluminum-6061", "Stainless Steel", "Brass, Soft Yellow", "Rubber" })
                AddItem(new Material { Name = n });
        }
    }

    public partial class Material : InventorObject
    {
        public string Name { get; set; }
    }

    public partial class PartComponentDefinition
    {
        public Material Material { get; set; }
    }

    public partial class DrawingDocument
    {
        /// <summary>Saves the drawing as an Inventor DWG: the stand-in writes the same content under that name.</summary>
        public void SaveAsInventorDWG(string fileName, bool saveCopyAs) => SaveAs(fileName, saveCopyAs);
    }
}

namespace Inventor
{
    public partial class Application
    {
        public FileLocations FileLocations { get; } = new FileLocations();
    }

    /// <summary>The active project's folders; the host sets them.</summary>
    public partial class FileLocations : InventorObject
    {
        public string Workspace { get; set; } = "";
        public string DesignDataPath { get; set; } = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Inventor", "Design Data") + System.IO.Path.DirectorySeparatorChar;
    }
}
