// Stand-in for Inventor's API: drawing sheets, drawing dimensions, balloons and layers, plus the
// context menu and command-bar pieces the drawing commands use. The host builds a drawing with
// AddDimension/AddBalloon; the rest is Inventor's names.
using System;
using System.Collections.Generic;

namespace Inventor
{
    public partial class DrawingDocument
    {
        private readonly Sheets sheets = new Sheets();
        private readonly StylesManager stylesManager = new StylesManager();
        internal Sheet activeSheet;

        public DrawingDocument() { activeSheet = sheets.Add(this); }
        public Sheets Sheets => sheets;
        public Sheet ActiveSheet => activeSheet;
        public StylesManager StylesManager => stylesManager;
    }

    public partial class Sheets : InvCollection<Sheet>
    {
        internal Sheet Add(DrawingDocument doc) => AddItem(new Sheet(doc, "Sheet:" + (items.Count + 1)));
        /// <summary>
        /// sheetSize, orientation, width and height are ignored, so every new sheet keeps the
        /// default 42 by 29.7 size; Inventor sizes and orients the new sheet from these arguments.
        /// </summary>
        public Sheet Add(object sheetSize = null, object orientation = null, string sheetName = "", double width = 0, double height = 0)
            => AddItem(new Sheet(items[0].Parent, sheetName != "" ? sheetName : "Sheet:" + (items.Count + 1)));
    }

    public partial class Sheet : InventorObject
    {
        internal Sheet(DrawingDocument parent, string name)
        {
            Parent = parent; Name = name;
            DrawingDimensions = new DrawingDimensions(this);
            Balloons = new Balloons(this);
        }
        public DrawingDocument Parent { get; }
        public string Name { get; set; }
        public double Width { get; set; } = 42;
        public double Height { get; set; } = 29.7;
        public DrawingDimensions DrawingDimensions { get; }
        public Balloons Balloons { get; }
        public void Activate() => Parent.activeSheet = this;
    }

    public partial class DrawingDimensions : InvCollection<DrawingDimension>
    {
        private readonly Sheet sheet;
        internal DrawingDimensions(Sheet sheet) { this.sheet = sheet; }

        /// <summary>The host's way of placing a dimension; attached = False makes an orphaned one.</summary>
        public DrawingDimension AddDimension(bool attached, Layer layer = null)
            => AddItem(new DrawingDimension(this) { Attached = attached, Layer = layer ?? sheet.Parent.StylesManager.Layers[1] });

        internal void Remove(DrawingDimension d) => RemoveItem(d);
    }

    public partial class DrawingDimension : InventorObject
    {
        private readonly DrawingDimensions owner;
        internal DrawingDimension(DrawingDimensions owner) { this.owner = owner; }
        public bool Attached { get; internal set; }
        public Layer Layer { get; set; }
        public void Delete() { owner.Remove(this); Undo.Record(() => owner.AddItem(this)); }
    }

    public partial class Balloons : InvCollection<Balloon>
    {
        private readonly Sheet sheet;
        internal Balloons(Sheet sheet) { this.sheet = sheet; }

        /// <summary>The host's way of placing a balloon at a position on the sheet, pointing at a component's file.</summary>
        public Balloon AddBalloon(Point2d position, string referencedFile, string itemNumber)
        {
            var b = new Balloon(sheet) { Position = position, Layer = sheet.Parent.StylesManager.Layers[1] };
            b.BalloonValueSets.AddItem(new BalloonValueSet(referencedFile, itemNumber));
            return AddItem(b);
        }
    }

    public partial class Balloon : InventorObject
    {
        internal Balloon(Sheet parent) { Parent = parent; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kBalloonObject;
        public Sheet Parent { get; }
        public Point2d Position { get; set; }
        public Layer Layer { get; set; }
        public BalloonValueSets BalloonValueSets { get; } = new BalloonValueSets();
    }

    public partial class BalloonValueSets : InvCollection<BalloonValueSet> { }

    public partial class BalloonValueSet : InventorObject
    {
        private string overrideValue = "";
        internal BalloonValueSet(string referencedFile, string itemNumber)
        {
            ItemNumber = itemNumber;
            if (!string.IsNullOrEmpty(referencedFile)) ReferencedFiles.AddItem(new BalloonReferencedFile { FullFileName = referencedFile });
        }
        public string ItemNumber { get; }
        public string Value => overrideValue != "" ? overrideValue : ItemNumber;
        public string OverrideValue
        {
            get => overrideValue;
            set { string old = overrideValue; overrideValue = value ?? ""; Undo.Record(() => overrideValue = old); }
        }
        public InvCollection<BalloonReferencedFile> ReferencedFiles { get; } = new InvCollection<BalloonReferencedFile>();
    }

    public partial class BalloonReferencedFile : InventorObject
    {
        public string FullFileName { get; set; }
    }

    public partial class StylesManager : InventorObject
    {
        public LayersEnumerator Layers { get; } = new LayersEnumerator();
    }

    public partial class LayersEnumerator : InvCollection<Layer>
    {
        public LayersEnumerator() { foreach (string n in new[] { "Visible (ANSI)", "Dimension (ANSI)", "Hidden (ANSI)" }) AddItem(new Layer { Name = n }); }
        public Layer Add(string name) => AddItem(new Layer { Name = name });
    }

    public partial class Layer : InventorObject
    {
        private bool visible = true;
        public string Name { get; set; }
        public bool Visible
        {
            get => visible;
            set { bool old = visible; visible = value; Undo.Record(() => visible = old); }
        }
    }

    public delegate void UserInputEventsSink_OnContextMenuEventHandler(SelectionDeviceEnum SelectionDevice, NameValueMap AdditionalInfo, CommandBar CommandBar);

    public partial class CommandManager
    {
        public UserInputEvents UserInputEvents { get; } = new UserInputEvents();

        /// <summary>The command Inventor runs now: "InteractionEvents" while an interaction is running.</summary>
        public string ActiveCommand => ActiveInteractionEvents != null ? "InteractionEvents" : "";

        /// <summary>
        /// Only a running interaction is stopped here, while Inventor's StopActiveCommand stops
        /// whatever command is active.
        /// </summary>
        public void StopActiveCommand() => ActiveInteractionEvents?.Stop();
    }

    public partial class UserInputEvents : InventorObject
    {
        public event UserInputEventsSink_OnContextMenuEventHandler OnContextMenu;

        /// <summary>The user right-clicks in the graphics window: the context menu the handlers filled.</summary>
        public CommandBar ShowContextMenu()
        {
            var bar = new CommandBar();
            OnContextMenu?.Invoke(SelectionDeviceEnum.kGraphicsWindowSelection, new NameValueMap(), bar);
            return bar;
        }
    }

    public partial class CommandBar : InventorObject
    {
        public CommandBarControls Controls { get; } = new CommandBarControls();
    }

    public partial class CommandBarControls : InvCollection<ControlDefinition>
    {
        /// <summary>
        /// The stub returns the button definition itself rather than the CommandBarControl that
        /// Inventor's AddButton returns, and it reads before as a 1-based position clamped to the
        /// list, so 0 inserts first and any number past the end appends.
        /// </summary>
        public ControlDefinition AddButton(ButtonDefinition buttonDefinition, object before = null)
        {
            int at = before == null ? items.Count : Math.Max(0, Math.Min(items.Count, Convert.ToInt32(before) - 1));
            items.Insert(at, buttonDefinition);
            return buttonDefinition;
        }
        protected override string NameOf(ControlDefinition item) => item.DisplayName;
    }
}
