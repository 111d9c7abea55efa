// Stand-in for Inventor's API: assembly constraints and what the constraint tools (cons6) use around
// them: highlight sets, colours, the context menu of a running selection, occurrence proxies and
// iPart flags, parameters. Constraint solving is not rebuilt: a constraint records its kind, its two
// entities and its values, and reports healthy.
using System;
using System.Collections.Generic;

namespace Inventor
{
    public partial class Parameter : InventorObject
    {
        public Parameter(double value) { Value = value; }
        public double Value { get; set; }
    }

    public partial class AssemblyComponentDefinition
    {
        // Constraints refer to proxies of other documents' objects, so they are not saved with the assembly.
        [NonSerialized] private AssemblyConstraints constraints;
        public AssemblyConstraints Constraints => constraints ?? (constraints = new AssemblyConstraints());
        public bool IsiAssemblyMember { get; set; }
    }

    public partial class PartComponentDefinition
    {
        public bool IsiPartMember { get; set; }
    }

    public partial class AssemblyConstraints : InvCollection<AssemblyConstraint>
    {
        private int made;
        internal T Add<T>(T c, object one, object two, string kind) where T : AssemblyConstraint
        {
            c.Owner = this; c.EntityOne = one; c.EntityTwo = two; c.Name = kind + ":" + (++made);
            Undo.Record(() => items.Remove(c));
            return (T)AddItem(c);
        }

        internal void Replace(AssemblyConstraint old, AssemblyConstraint now)
        {
            int i = items.IndexOf(old);
            items[i] = now;
            Undo.Record(() => items[items.IndexOf(now)] = old);
        }

        internal void Remove(AssemblyConstraint c) { int i = items.IndexOf(c); items.RemoveAt(i); Undo.Record(() => items.Insert(i, c)); }

        public MateConstraint AddMateConstraint(object entityOne, object entityTwo, object offset, object entityOneInferredType = null,
            object entityTwoInferredType = null, object biasPointOne = null, object biasPointTwo = null)
            => Add(new MateConstraint { Offset = new Parameter(Convert.ToDouble(offset)) }, entityOne, entityTwo, "Mate");

        public FlushConstraint AddFlushConstraint(object entityOne, object entityTwo, object offset, object biasPointOne = null, object biasPointTwo = null)
            => Add(new FlushConstraint { Offset = new Parameter(Convert.ToDouble(offset)) }, entityOne, entityTwo, "Flush");

        public AngleConstraint AddAngleConstraint(object entityOne, object entityTwo, object angle,
            AngleConstraintSolutionTypeEnum solutionType = AngleConstraintSolutionTypeEnum.kDirectedSolution,
            object referenceVectorEntity = null, object biasPointOne = null, object biasPointTwo = null)
            => Add(new AngleConstraint { Angle = new Parameter(Convert.ToDouble(angle)), SolutionType = solutionType, ReferenceVectorEntity = referenceVectorEntity },
                   entityOne, entityTwo, "Angle");

        public TangentConstraint AddTangentConstraint(object entityOne, object entityTwo, bool insideTangency, object offset,
            object biasPointOne = null, object biasPointTwo = null)
            => Add(new TangentConstraint { InsideTangency = insideTangency, Offset = new Parameter(Convert.ToDouble(offset)) }, entityOne, entityTwo, "Tangent");

        public InsertConstraint AddInsertConstraint2(object entityOne, object entityTwo, bool axesOpposed, object distance, bool lockRotation,
            object biasPointOne = null, object biasPointTwo = null)
            => Add(new InsertConstraint { AxesOpposed = axesOpposed, Distance = new Parameter(Convert.ToDouble(distance)), LockRotation = lockRotation },
                   entityOne, entityTwo, "Insert");
    }

    public partial class AssemblyConstraintsEnumerator : InvCollection<AssemblyConstraint>
    {
        internal AssemblyConstraintsEnumerator(IEnumerable<AssemblyConstraint> source) { items.AddRange(source); }
    }

    public abstract partial class AssemblyConstraint : InventorObject
    {
        internal AssemblyConstraints Owner;
        public string Name { get; set; }
        public object EntityOne { get; internal set; }
        public object EntityTwo { get; internal set; }
        public ComponentOccurrence OccurrenceOne => OccurrenceOf(EntityOne);
        public ComponentOccurrence OccurrenceTwo => OccurrenceOf(EntityTwo);
        public HealthStatusEnum HealthStatus => HealthStatusEnum.kUpToDateHealth;
        public bool Suppressed { get; set; }
        public void Delete() => Owner.Remove(this);

        /// <summary>The occurrence a proxy lies in; Nothing for the assembly's own objects.</summary>
        internal static ComponentOccurrence OccurrenceOf(object entity)
            => entity?.GetType().GetProperty("ContainingOccurrence")?.GetValue(entity, null) as ComponentOccurrence;

        internal T ConvertTo<T>(T c, object one, object two, string kind) where T : AssemblyConstraint
        {
            c.Owner = Owner; c.EntityOne = one; c.EntityTwo = two; c.Name = Name.Replace(GetType().Name.Replace("Constraint", ""), kind);
            Owner.Replace(this, c);
            return c;
        }
    }

    public partial class MateConstraint : AssemblyConstraint
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kMateConstraintObject;
        public Parameter Offset { get; internal set; }
        public FlushConstraint ConvertToFlushConstraint(object entityOne, object entityTwo, object offset, object biasPointOne = null, object biasPointTwo = null)
            => ConvertTo(new FlushConstraint { Offset = new Parameter(Convert.ToDouble(offset)) }, entityOne, entityTwo, "Flush");
    }

    public partial class FlushConstraint : AssemblyConstraint
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kFlushConstraintObject;
        public Parameter Offset { get; internal set; }
        public MateConstraint ConvertToMateConstraint(object entityOne, object entityTwo, object offset, object biasPointOne = null, object biasPointTwo = null)
            => ConvertTo(new MateConstraint { Offset = new Parameter(Convert.ToDouble(offset)) }, entityOne, entityTwo, "Mate");
    }

    public partial class AngleConstraint : AssemblyConstraint
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kAngleConstraintObject;
        public Parameter Angle { get; internal set; }
        public AngleConstraintSolutionTypeEnum SolutionType { get; internal set; }
        public object ReferenceVectorEntity { get; internal set; }
    }

    public partial class TangentConstraint : AssemblyConstraint
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kTangentConstraintObject;
        public Parameter Offset { get; internal set; }
        public bool InsideTangency { get; internal set; }
    }

    public partial class InsertConstraint : AssemblyConstraint
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kInsertConstraintObject;
        public Parameter Distance { get; internal set; }
        public bool AxesOpposed { get; internal set; }
        public bool LockRotation { get; internal set; }
    }

    public partial class ComponentOccurrence
    {
        /// <summary>The constraints of the parent assembly that use this occurrence.</summary>
        public AssemblyConstraintsEnumerator Constraints
        {
            get
            {
                var mine = new List<AssemblyConstraint>();
                foreach (AssemblyConstraint c in Parent.Constraints)
                    if (c.OccurrenceOne == this || c.OccurrenceTwo == this) mine.Add(c);
                return new AssemblyConstraintsEnumerator(mine);
            }
        }

        /// <summary>A part's occurrence has none; nested assemblies are not modelled.</summary>
        public ObjectsEnumerator SubOccurrences => new ObjectsEnumerator();
        public string _DisplayName => Name;
        public bool IsiPartMember => (Definition as PartComponentDefinition)?.IsiPartMember ?? false;
        public bool IsiAssemblyMember => (Definition as AssemblyComponentDefinition)?.IsiAssemblyMember ?? false;
    }

    public partial class ComponentOccurrenceProxy : ComponentOccurrence
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kComponentOccurrenceProxyObject;
        public ComponentOccurrence NativeObject { get; internal set; }
    }

    public partial class Color : InventorObject
    {
        public Color(byte red, byte green, byte blue, double opacity) { Red = red; Green = green; Blue = blue; Opacity = opacity; }
        public byte Red { get; set; }
        public byte Green { get; set; }
        public byte Blue { get; set; }
        public double Opacity { get; set; }
    }

    public partial class TransientObjects
    {
        public Color CreateColor(byte red, byte green, byte blue, double opacity = 1) => new Color(red, green, blue, opacity);
    }

    /// <summary>Objects shown highlighted in a colour until cleared.</summary>
    public partial class HighlightSet : InvCollection<object>
    {
        private readonly Document doc;
        internal HighlightSet(Document doc) { this.doc = doc; }
        public Color Color { get; set; }
        public void AddItem(object item) => items.Add(item);
        public void Clear() => items.Clear();
        public void Delete() { Clear(); doc.HighlightSets.Remove(this); }
    }

    public abstract partial class Document
    {
        [NonSerialized] internal List<HighlightSet> highlightSets;
        internal List<HighlightSet> HighlightSets => highlightSets ?? (highlightSets = new List<HighlightSet>());
        public HighlightSet CreateHighlightSet() { var h = new HighlightSet(this); HighlightSets.Add(h); return h; }
        public int Updates { get; private set; }
        public void Update() => Updates++;
    }

    public delegate void UserInputEventsSink_OnContextMenuEventHandler(SelectionDeviceEnum SelectionDevice, NameValueMap AdditionalInfo, CommandBar CommandBar);

    public partial class UserInputEvents : InventorObject
    {
        /// <summary>Raised when the user opens the context menu; handlers add their buttons to it.</summary>
        public event UserInputEventsSink_OnContextMenuEventHandler OnContextMenu;

        /// <summary>The host's part: the user right-clicks; the menu with the buttons the handlers added.</summary>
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
        public ControlDefinition AddButton(ButtonDefinition button, object before = null)
        {
            int i = before == null ? items.Count : Math.Min(items.Count, Math.Max(0, Convert.ToInt32(before) - 1));
            items.Insert(i, button);
            return button;
        }
    }

    public partial class CommandManager
    {
        private UserInputEvents userInputEvents;
        public UserInputEvents UserInputEvents => userInputEvents ?? (userInputEvents = new UserInputEvents());

        /// <summary>"InteractionEvents" while a selection runs.</summary>
        public string ActiveCommand => ActiveInteractionEvents != null ? "InteractionEvents" : "";
        public void StopActiveCommand() => ActiveInteractionEvents?.Stop();
    }

    public partial class MeasureTools : InventorObject { }

    public partial class Application
    {
        public MeasureTools MeasureTools { get; } = new MeasureTools();
    }

    public partial class TransactionManager
    {
        public void ClearAllTransactions() => Ended.Clear();
    }

    public partial class View
    {
        /// <summary>The view window's top, left, height and width (the application window's).</summary>
        public void GetWindowExtents(out int top, out int left, out int height, out int width)
        {
            top = app.Top; left = app.Left; height = app.Height; width = app.Width;
        }
    }
}
