// Stand-in for Inventor's API: the Application, its documents, transactions, user interface,
// commands and events. What Inventor's own UI would ask the user (Pick, select events, file dialogs)
// takes answers that the host or a test queued here; Nothing means Esc or Cancel.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace Inventor
{
    public partial class Application : InventorObject
    {
        public Application()
        {
            Documents = new Documents(this);
            TransactionManager = new TransactionManager(this);
            CommandManager = new CommandManager(this);
            UserInterfaceManager = new UserInterfaceManager { app = this };
            ApplicationEvents = new ApplicationEvents();
            FileUIEvents = new FileUIEvents();
            ChangeManager = new ChangeManager();
            TransientGeometry = new TransientGeometry();
            TransientObjects = new TransientObjects();
            noDocumentView = new View(this);
        }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kApplicationObject;
        public Documents Documents { get; }
        public TransactionManager TransactionManager { get; }
        public CommandManager CommandManager { get; }
        public UserInterfaceManager UserInterfaceManager { get; }
        public ApplicationEvents ApplicationEvents { get; }
        public FileUIEvents FileUIEvents { get; }
        public ChangeManager ChangeManager { get; }
        public TransientGeometry TransientGeometry { get; }
        public TransientObjects TransientObjects { get; }
        public View ActiveView => activeDocument?.Window ?? noDocumentView;
        /// <summary>
        /// Kept but changes nothing here, whereas Inventor's SilentOperation suppresses its
        /// dialogs.
        /// </summary>
        public bool SilentOperation { get; set; }
        public bool ScreenUpdating { get; set; } = true;
        public string StatusBarText { get; set; } = "";
        public string Caption { get; set; } = "Autodesk Inventor";
        public bool Visible { get; set; } = true;
        public int Left { get; set; }
        public int Top { get; set; }
        public int Width { get; set; } = 1280;
        public int Height { get; set; } = 1024;

        private Document activeDocument;
        private object activeEditObject;
        private readonly View noDocumentView;
        private readonly List<Document> activated = new List<Document>();

        /// <summary>The document in the front window.</summary>
        public Document ActiveDocument => activeDocument;

        /// <summary>The object being edited: the active document, or the part edited in place inside it.</summary>
        public object ActiveEditObject => activeEditObject ?? activeDocument;

        public Document ActiveEditDocument
        {
            get
            {
                object o = ActiveEditObject;
                if (o is Document d) return d;
                if (o is ComponentDefinition cd) return cd.Document as Document;
                return activeDocument;
            }
        }

        /// <summary>Makes a document the active one (as bringing its window to the front does).</summary>
        internal void Activate(Document doc)
        {
            activeDocument = doc;
            activeEditObject = null;
            activated.Remove(doc); activated.Add(doc);
        }

        internal void SetActiveEditObject(object o) => activeEditObject = o;

        internal void Closed(Document doc)
        {
            activated.Remove(doc);
            if (activeDocument == doc)
            {
                activeDocument = null;
                activeEditObject = null;
                foreach (Document d in activated)
                    if (d.Visible) activeDocument = d;
            }
        }
    }

    public partial class Documents : InvCollection<Document>
    {
        private readonly Application app;
        internal Documents(Application app) { this.app = app; }

        public Document Add(DocumentTypeEnum documentType, string templateFileName = "", bool createVisible = true)
        {
            // templateFileName is ignored in this stub, whereas Inventor builds the new document
            // from that template.
            Document doc = Document.Create(documentType);
            doc.Attach(app);
            doc.Visible = createVisible;
            AddItem(doc);
            if (createVisible) app.Activate(doc);
            return doc;
        }

        /// <summary>Opens a document saved by this stand-in, or returns it when it is open already.</summary>
        public Document Open(string fullDocumentName, bool openVisible = true)
        {
            Document doc = Find(fullDocumentName);
            if (doc == null)
            {
                if (!System.IO.File.Exists(fullDocumentName))
                    throw new FileNotFoundException("File not found", fullDocumentName);
                NameValueMap context = new NameValueMap();
                app.ApplicationEvents.RaiseOpen(null, fullDocumentName, EventTimingEnum.kBefore, context);
                doc = Document.Load(fullDocumentName);
                doc.Attach(app);
                doc.Visible = openVisible;
                AddItem(doc);
                app.ApplicationEvents.RaiseOpen(doc, fullDocumentName, EventTimingEnum.kAfter, context);
            }
            else if (openVisible) doc.Visible = true;
            if (openVisible) app.Activate(doc);
            return doc;
        }

        public Document ItemByName(string fullDocumentName)
        {
            Document d = Find(fullDocumentName);
            if (d == null) throw new ArgumentException("Document not open: " + fullDocumentName);
            return d;
        }

        internal Document Find(string fullDocumentName)
        {
            foreach (Document d in items)
                if (d.FullFileName != "" && string.Equals(Path.GetFullPath(d.FullFileName), Path.GetFullPath(fullDocumentName), StringComparison.OrdinalIgnoreCase))
                    return d;
            return null;
        }

        /// <summary>The open document of that name, opened invisibly from disk when needed.</summary>
        internal Document Resolve(string fullDocumentName) => Find(fullDocumentName) ?? Open(fullDocumentName, false);

        internal void Remove(Document d) => RemoveItem(d);
        protected override string NameOf(Document item) => item.FullFileName;
    }

    public partial class DocumentsEnumerator : InvCollection<Document> { }

    public partial class Transaction : InventorObject
    {
        internal readonly List<Action> undo = new List<Action>();
        private readonly TransactionManager manager;
        internal Transaction(TransactionManager manager, object document, string displayName)
        {
            this.manager = manager; Document = document; DisplayName = displayName;
        }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kTransactionObject;
        public object Document { get; }
        public string DisplayName { get; set; }
        public bool Ended { get; private set; }
        public bool Aborted { get; private set; }

        public void End()
        {
            if (Ended) throw new InvalidOperationException("Transaction already ended");
            Ended = true;
            manager.Close(this);
        }

        /// <summary>Undoes what the transaction recorded, newest first.</summary>
        public void Abort()
        {
            if (Ended) throw new InvalidOperationException("Transaction already ended");
            Ended = true; Aborted = true;
            manager.Close(this);
            for (int i = undo.Count - 1; i >= 0; i--) undo[i]();
        }
    }

    public partial class TransactionManager : InventorObject
    {
        private readonly Application app;
        private readonly List<Transaction> open = new List<Transaction>();
        public readonly List<Transaction> Ended = new List<Transaction>();
        internal TransactionManager(Application app) { this.app = app; }

        public Transaction StartTransaction(object document, string displayName)
        {
            Transaction t = new Transaction(this, document, displayName);
            open.Add(t);
            Undo.open = open;
            return t;
        }

        /// <summary>
        /// Same as StartTransaction here, whereas Inventor's global transaction covers changes to
        /// more than one document.
        /// </summary>
        public Transaction StartGlobalTransaction(object document, string displayName) => StartTransaction(document, displayName);

        /// <summary>The innermost open transaction; Nothing when none is open, as in Inventor.</summary>
        public Transaction CurrentTransaction => open.Count == 0 ? null : open[open.Count - 1];

        internal void Close(Transaction t) { open.Remove(t); Ended.Add(t); }
    }

    public partial class UserInterfaceManager : InventorObject
    {
        /// <summary>
        /// Only stored here, whereas in Inventor setting it blocks the user's input.
        /// </summary>
        public bool UserInteractionDisabled { get; set; }
    }

    public partial class ChangeManager : InventorObject
    {
        private readonly Dictionary<string, ChangeDefinitions> byClient = new Dictionary<string, ChangeDefinitions>();
        public ChangeDefinitions Add(string clientId) { var c = new ChangeDefinitions(); byClient[clientId] = c; return c; }
        public ChangeDefinitions this[string clientId] => byClient[clientId];

    }

    public partial class ChangeDefinitions : InvCollection<ChangeDefinition>
    {
        public ChangeDefinition Add(string internalName, string displayName)
            => AddItem(new ChangeDefinition { InternalName = internalName, DisplayName = displayName });
        protected override string NameOf(ChangeDefinition item) => item.InternalName;
    }

    public partial class ChangeDefinition : InventorObject
    {
        public string InternalName { get; set; }
        public string DisplayName { get; set; }
        public ChangeProcessor CreateChangeProcessor() => new ChangeProcessor(this);
    }

    public delegate void ChangeProcessorSink_OnExecuteEventHandler(_Document Document, NameValueMap Context, ref bool Succeeded);
    public delegate void ChangeProcessorSink_OnReadyToExecuteEventHandler(NameValueMap Context);

    /// <summary>Runs a change: Execute raises OnExecute inside a transaction named after the change, kept when it succeeds.</summary>
    public partial class ChangeProcessor : InventorObject
    {
        public ChangeProcessor(ChangeDefinition definition) { Definition = definition; }
        public ChangeDefinition Definition { get; }
        public event ChangeProcessorSink_OnExecuteEventHandler OnExecute;
        public event ChangeProcessorSink_OnReadyToExecuteEventHandler OnReadyToExecute;

        public void Execute(_Document document)
        {
            Application app = (document as Document)?.Application;
            Transaction t = app?.TransactionManager.StartTransaction(document, Definition.DisplayName);
            bool succeeded = true;
            var context = new NameValueMap();
            OnReadyToExecute?.Invoke(context);
            try { OnExecute?.Invoke(document, context, ref succeeded); }
            catch { succeeded = false; }
            if (t != null && !t.Ended) { if (succeeded) t.End(); else t.Abort(); }
        }
    }
}

namespace Inventor
{
    /// <summary>What Inventor calls on an add-in: Activate when it loads, Deactivate when it unloads.</summary>
    public interface ApplicationAddInServer
    {
        void Activate(ApplicationAddInSite AddInSiteObject, bool FirstTime);
        void Deactivate();
        void ExecuteCommand(int CommandID);
        object Automation { get; }
    }

    /// <summary>What Inventor hands an add-in on activation.</summary>
    public partial class ApplicationAddInSite : InventorObject
    {
        public ApplicationAddInSite(Application application) { Application = application; }
        public Application Application { get; }
    }
}
