// Stand-in for Inventor's API: the context menu a running selection shows (its command bar, to which
// a command adds its own buttons), and the name of the command now running.
using System.Collections.Generic;

namespace Inventor
{
    public delegate void InteractionEventsSink_OnContextMenuEventHandler(SelectionDeviceEnum SelectionDevice, NameValueMap AdditionalInfo, CommandBar CommandBar);

    public partial class InteractionEvents
    {
        public event InteractionEventsSink_OnContextMenuEventHandler OnContextMenu;

        /// <summary>The user right-clicks in the graphics window: the commands add their buttons to the menu shown.</summary>
        public CommandBar RaiseContextMenu()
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

    public partial class CommandBarControls : InvCollection<CommandBarControl>
    {
        /// <summary>Adds a button before the control at that 1-based position (0 or past the end: at the end).</summary>
        public CommandBarControl AddButton(ButtonDefinition definition, int before = 0)
        {
            var c = new CommandBarControl { ControlDefinition = definition };
            if (before >= 1 && before <= items.Count) items.Insert(before - 1, c); else items.Add(c);
            return c;
        }
    }

    public partial class CommandBarControl : InventorObject
    {
        public ControlDefinition ControlDefinition { get; internal set; }
    }

    public partial class CommandManager
    {
        /// <summary>The running command: "InteractionEvents" while an add-in's selection runs, else "".</summary>
        public string ActiveCommand => ActiveInteractionEvents != null ? "InteractionEvents" : "";

        public void StopActiveCommand() => ActiveInteractionEvents?.Stop();
    }
}
