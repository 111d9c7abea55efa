// Stand-in for Inventor's API: commands, buttons, picks, interaction and application events.
// The host's part (the user's clicks and picks) is queued on CommandManager.Picks; Nothing is Esc.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Inventor
{
    public partial class CommandManager : InventorObject
    {
        private readonly Application app;
        internal CommandManager(Application app) { this.app = app; ControlDefinitions = new ControlDefinitions { app = app }; }

        public ControlDefinitions ControlDefinitions { get; }

        /// <summary>The user's next picks and selections, in order; a queued Nothing is Esc.</summary>
        public Queue<object> Picks { get; } = new Queue<object>();

        /// <summary>The prompts Pick showed, in order.</summary>
        public List<string> Prompts { get; } = new List<string>();

        /// <summary>Takes the user's next pick; Nothing when the user pressed Esc (or nothing is queued).</summary>
        public object Pick(SelectionFilterEnum filter, string prompt)
        {
            // The filter is ignored here, so any queued object comes back as the pick. Inventor's
            // Pick lets the user select only entities that pass the filter. A call with nothing
            // queued also returns Nothing at once, where Inventor waits for the user.
            Prompts.Add(prompt);
            app.StatusBarText = prompt;
            return Picks.Count > 0 ? Picks.Dequeue() : null;
        }

        public InteractionEvents CreateInteractionEvents() => new InteractionEvents(this);

        /// <summary>The interaction events now running.</summary>
        public InteractionEvents ActiveInteractionEvents { get; internal set; }
    }

    public delegate void ButtonDefinitionSink_OnExecuteEventHandler(NameValueMap Context);

    public partial class ControlDefinition : InventorObject
    {
        public string DisplayName { get; set; }
        public string InternalName { get; set; }
        public string ClientId { get; set; }
        public string DescriptionText { get; set; }
        public string ToolTipText { get; set; }
        public bool Enabled { get; set; } = true;
        public object StandardIcon { get; set; }
        public object LargeIcon { get; set; }
        /// <summary>
        /// The base Execute has an empty body in this stub, so only a ButtonDefinition reacts to
        /// it; in Inventor, Execute runs the control's command.
        /// </summary>
        public virtual void Execute() { }
        internal ControlDefinitions owner;
        public void Delete() => owner?.RemoveItem(this);
    }

    public partial class ButtonDefinition : ControlDefinition
    {
        public bool Pressed { get; set; }
        public ButtonDisplayEnum ButtonDisplay { get; set; }
        public event ButtonDefinitionSink_OnExecuteEventHandler OnExecute;

        /// <summary>Raises OnExecute as a click on the button does.</summary>
        public override void Execute() => OnExecute?.Invoke(new NameValueMap());
    }

    public partial class ControlDefinitions : InvCollection<ControlDefinition>
    {
        public ButtonDefinition AddButtonDefinition(string displayName, string internalName, CommandTypesEnum classification,
            object clientId = null, string descriptionText = "", string toolTipText = "", object standardIcon = null,
            object largeIcon = null, ButtonDisplayEnum buttonDisplay = ButtonDisplayEnum.kDisplayTextInLearningMode)
        {
            foreach (ControlDefinition c in items)
                if (c.InternalName == internalName) throw new ArgumentException("A control named " + internalName + " exists already");
            var b = new ButtonDefinition
            {
                DisplayName = displayName, InternalName = internalName, ClientId = clientId as string,
                DescriptionText = descriptionText, ToolTipText = toolTipText, StandardIcon = standardIcon,
                LargeIcon = largeIcon, ButtonDisplay = buttonDisplay,
            };
            b.owner = this;
            AddItem(b);
            return b;
        }

        protected override string NameOf(ControlDefinition item) => item.InternalName;
    }

    public delegate void InteractionEventsSink_OnTerminateEventHandler();
    public delegate void SelectEventsSink_OnPreSelectEventHandler(ref object PreSelectEntity, out bool DoHighlight, ref ObjectCollection MorePreSelectEntities, SelectionDeviceEnum SelectionDevice, Point ModelPosition, Point2d ViewPosition, View View);
    public delegate void SelectEventsSink_OnSelectEventHandler(ObjectsEnumerator JustSelectedEntities, SelectionDeviceEnum SelectionDevice, Point ModelPosition, Point2d ViewPosition, View View);

    /// <summary>A running interaction: the host hands it the user's queued picks with SelectQueued once it is set up.</summary>
    public partial class InteractionEvents : InventorObject
    {
        private readonly CommandManager manager;
        internal InteractionEvents(CommandManager manager) { this.manager = manager; SelectEvents = new SelectEvents(this); }

        public SelectEvents SelectEvents { get; }
        public string StatusBarText { get; set; } = "";
        public bool Running { get; private set; }
        public CursorTypeEnum Cursor { get; private set; }
        public event InteractionEventsSink_OnTerminateEventHandler OnTerminate;

        /// <summary>
        /// Only the cursor type is kept here; a custom cursor and its hot spot are dropped, while
        /// Inventor uses them when the type is kCursorTypeCustom.
        /// </summary>
        public void SetCursor(CursorTypeEnum cursorType, object cursor = null, object cursorHotSpot = null) => Cursor = cursorType;

        public void Start()
        {
            Running = true;
            manager.ActiveInteractionEvents = this;
            DeliverWhileWaited();
        }

        public void Stop()
        {
            if (!Running) return;
            Running = false;
            if (manager.ActiveInteractionEvents == this) manager.ActiveInteractionEvents = null;
            OnTerminate?.Invoke();
        }

        /// <summary>Hands the queued picks to the select events while the interaction runs; a queued Nothing stops it (Esc).</summary>
        public void SelectQueued()
        {
            while (Running && manager.Picks.Count > 0)
            {
                object pick = manager.Picks.Dequeue();
                if (pick == null) { Stop(); return; }
                SelectEvents.Select(pick);
            }
        }
    }

    public partial class SelectEvents : InventorObject
    {
        private readonly InteractionEvents owner;
        internal SelectEvents(InteractionEvents owner) { this.owner = owner; }

        public List<SelectionFilterEnum> Filters { get; } = new List<SelectionFilterEnum>();
        public bool SingleSelectEnabled { get; set; }
        public ObjectsEnumerator SelectedEntities { get; private set; } = new ObjectsEnumerator();

        public event SelectEventsSink_OnPreSelectEventHandler OnPreSelect;
        public event SelectEventsSink_OnSelectEventHandler OnSelect;

        public void AddSelectionFilter(SelectionFilterEnum filter) => Filters.Add(filter);
        public void ClearSelectionFilter() => Filters.Clear();
        public void ResetSelections() => SelectedEntities = new ObjectsEnumerator();

        /// <summary>The user moves onto an entity and clicks it: OnPreSelect, then OnSelect when it was highlighted.</summary>
        public void Select(object entity)
        {
            // The selection filters are not consulted here, so an entity of any kind is offered;
            // Inventor raises these events only for entities that pass the filters.
            bool highlight = true;
            ObjectCollection more = new ObjectCollection();
            // Model position, view position and view are passed as null here, where Inventor
            // passes the point under the cursor and the view it lies in.
            if (OnPreSelect != null) OnPreSelect(ref entity, out highlight, ref more, SelectionDeviceEnum.kGraphicsWindowSelection, null, null, null);
            if (!highlight) return;
            var picked = new ObjectsEnumerator(new[] { entity });
            SelectedEntities.AddItem(entity);
            OnSelect?.Invoke(picked, SelectionDeviceEnum.kGraphicsWindowSelection, null, null, null);
        }
    }

    public delegate void ApplicationEventsSink_OnSaveDocumentEventHandler(_Document DocumentObject, EventTimingEnum BeforeOrAfter, NameValueMap Context, out HandlingCodeEnum HandlingCode);
    public delegate void ApplicationEventsSink_OnOpenDocumentEventHandler(_Document DocumentObject, string FullDocumentName, EventTimingEnum BeforeOrAfter, NameValueMap Context, out HandlingCodeEnum HandlingCode);
    public delegate void ApplicationEventsSink_OnCloseDocumentEventHandler(_Document DocumentObject, string FullDocumentName, EventTimingEnum BeforeOrAfter, NameValueMap Context, out HandlingCodeEnum HandlingCode);
    public delegate void FileUIEventsSink_OnPopulateFileMetadataEventHandler(ObjectsEnumerator FileMetadataObjects, string Formulae, NameValueMap Context, out HandlingCodeEnum HandlingCode);

    public partial class ApplicationEvents : InventorObject
    {
        public event ApplicationEventsSink_OnSaveDocumentEventHandler OnSaveDocument;
        public event ApplicationEventsSink_OnOpenDocumentEventHandler OnOpenDocument;
        public event ApplicationEventsSink_OnCloseDocumentEventHandler OnCloseDocument;

        internal HandlingCodeEnum RaiseSave(_Document doc, EventTimingEnum timing, NameValueMap context)
        {
            HandlingCodeEnum result = HandlingCodeEnum.kEventNotHandled;
            if (OnSaveDocument == null) return result;
            foreach (ApplicationEventsSink_OnSaveDocumentEventHandler h in OnSaveDocument.GetInvocationList())
            {
                h(doc, timing, context, out HandlingCodeEnum code);
                if (code == HandlingCodeEnum.kEventCanceled) result = code;
            }
            return result;
        }

        internal void RaiseOpen(_Document doc, string name, EventTimingEnum timing, NameValueMap context)
            => OnOpenDocument?.Invoke(doc, name, timing, context, out HandlingCodeEnum _);

        internal void RaiseClose(_Document doc, string name, EventTimingEnum timing, NameValueMap context)
            => OnCloseDocument?.Invoke(doc, name, timing, context, out HandlingCodeEnum _);
    }

    public partial class FileUIEvents : InventorObject
    {
        public event FileUIEventsSink_OnPopulateFileMetadataEventHandler OnPopulateFileMetadata;
    }

    public partial class View : InventorObject
    {
        private readonly Application app;
        private readonly Document document;
        internal View(Application app, Document document = null) { this.app = app; this.document = document; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kViewObject;
        public DisplayModeEnum DisplayMode { get; set; } = DisplayModeEnum.kShadedWithEdgesRendering;
        public int Updates { get; private set; }
        /// <summary>
        /// Update only counts calls in this stub; Inventor's Update redraws the view.
        /// </summary>
        public void Update() => Updates++;
        public Document Document => document;
    }

    public partial class TransientObjects : InventorObject
    {
        public NameValueMap CreateNameValueMap() => new NameValueMap();
        public ObjectCollection CreateObjectCollection(object vector = null)
        {
            var c = new ObjectCollection();
            if (vector is IEnumerable e) foreach (object o in e) c.Add(o);
            return c;
        }
    }
}
