// Stand-in for Inventor's API: assembly constraints and what the constraint tools (cons6) use around
// them: highlight sets, colours, constrained occurrences, iPart flags, and the delivery of queued
// picks while the code waits for them. Constraint solving is not rebuilt: a constraint records its
// kind, its two entities and its values, and reports healthy.
using System;
using System.Collections.Generic;

namespace Inventor
{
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

        /// <summary>
        /// The inferred types and bias points are ignored here, as they are by the other Add
        /// methods below; Inventor takes them into account when it places the constraint.
        /// </summary>
        public MateConstraint AddMateConstraint(object entityOne, object entityTwo, object offset, object entityOneInferredType = null,
            object entityTwoInferredType = null, object biasPointOne = null, object biasPointTwo = null)
            => Add(new MateConstraint { Offset = new Parameter(null, Convert.ToDouble(offset)) }, entityOne, entityTwo, "Mate");

        public FlushConstraint AddFlushConstraint(object entityOne, object entityTwo, object offset, object biasPointOne = null, object biasPointTwo = null)
            => Add(new FlushConstraint { Offset = new Parameter(null, Convert.ToDouble(offset)) }, entityOne, entityTwo, "Flush");

        public AngleConstraint AddAngleConstraint(object entityOne, object entityTwo, object angle,
            AngleConstraintSolutionTypeEnum solutionType = AngleConstraintSolutionTypeEnum.kDirectedSolution,
            object referenceVectorEntity = null, object biasPointOne = null, object biasPointTwo = null)
            => Add(new AngleConstraint { Angle = new Parameter(null, Convert.ToDouble(angle)), SolutionType = solutionType, ReferenceVectorEntity = referenceVectorEntity },
                   entityOne, entityTwo, "Angle");

        public TangentConstraint AddTangentConstraint(object entityOne, object entityTwo, bool insideTangency, object offset,
            object biasPointOne = null, object biasPointTwo = null)
            => Add(new TangentConstraint { InsideTangency = insideTangency, Offset = new Parameter(null, Convert.ToDouble(offset)) }, entityOne, entityTwo, "Tangent");

        public InsertConstraint AddInsertConstraint2(object entityOne, object entityTwo, bool axesOpposed, object distance, bool lockRotation,
            object biasPointOne = null, object biasPointTwo = null)
            => Add(new InsertConstraint { AxesOpposed = axesOpposed, Distance = new Parameter(null, Convert.ToDouble(distance)), LockRotation = lockRotation },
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
        /// <summary>
        /// Health is fixed at up to date and no occurrence is ever moved, since nothing is solved
        /// here; Inventor solves each constraint, repositions the occurrences and reports failures
        /// through HealthStatus.
        /// </summary>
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
            => ConvertTo(new FlushConstraint { Offset = new Parameter(null, Convert.ToDouble(offset)) }, entityOne, entityTwo, "Flush");
    }

    public partial class FlushConstraint : AssemblyConstraint
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kFlushConstraintObject;
        public Parameter Offset { get; internal set; }
        public MateConstraint ConvertToMateConstraint(object entityOne, object entityTwo, object offset, object biasPointOne = null, object biasPointTwo = null)
            => ConvertTo(new MateConstraint { Offset = new Parameter(null, Convert.ToDouble(offset)) }, entityOne, entityTwo, "Mate");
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

        public string _DisplayName => Name;
        public bool IsiPartMember => (Definition as PartComponentDefinition)?.IsiPartMember ?? false;
        public bool IsiAssemblyMember => (Definition as AssemblyComponentDefinition)?.IsiAssemblyMember ?? false;
    }

    /// <summary>Inventor's Color (named apart so that files importing both Inventor and System.Drawing still compile).</summary>
    public partial class InvColor : InventorObject
    {
        public InvColor(byte red, byte green, byte blue, double opacity) { Red = red; Green = green; Blue = blue; Opacity = opacity; }
        public byte Red { get; set; }
        public byte Green { get; set; }
        public byte Blue { get; set; }
        public double Opacity { get; set; }
    }

    public partial class TransientObjects
    {
        public InvColor CreateColor(byte red, byte green, byte blue, double opacity = 1) => new InvColor(red, green, blue, opacity);
    }

    /// <summary>Objects shown highlighted in a colour until cleared.</summary>
    public partial class HighlightSet : InvCollection<object>
    {
        private readonly Document doc;
        internal HighlightSet(Document doc) { this.doc = doc; }
        /// <summary>
        /// Nothing is drawn in this stub: the items and the colour are only stored, while Inventor
        /// shows the set's items highlighted in that colour in the graphics window.
        /// </summary>
        public InvColor Color { get; set; }
        public void AddItem(object item) => items.Add(item);
        public void Clear() => items.Clear();
        public void Delete() { Clear(); doc.HighlightSets.Remove(this); }
    }

    public abstract partial class Document
    {
        [NonSerialized] internal List<HighlightSet> highlightSets;
        public List<HighlightSet> HighlightSets => highlightSets ?? (highlightSets = new List<HighlightSet>());
        public HighlightSet CreateHighlightSet() { var h = new HighlightSet(this); HighlightSets.Add(h); return h; }
    }

    public partial class MeasureTools : InventorObject { }

    public partial class Application
    {
        /// <summary>
        /// MeasureTools has no members in this stub; Inventor's offers measurements such as the
        /// minimum distance and the angle between entities.
        /// </summary>
        public MeasureTools MeasureTools { get; } = new MeasureTools();
    }

    public partial class TransactionManager
    {
        public void ClearAllTransactions() => Ended.Clear();
    }

    public partial class InteractionEvents
    {
        [NonSerialized] private System.Windows.Forms.Timer delivery;

        /// <summary>Code that waits for a pick in its own loop keeps Windows messages running: while the
        /// interaction runs, each message run hands over the picks queued by then, as the host's SelectQueued does.</summary>
        private void DeliverWhileWaited()
        {
            if (delivery == null)
            {
                // Picks reach the select events only through this 10 ms timer, which fires while
                // Windows messages are processed; in Inventor, select events fire from the user's
                // own clicks.
                delivery = new System.Windows.Forms.Timer { Interval = 10 };
                delivery.Tick += (s, e) => { if (Running) SelectQueued(); else delivery.Stop(); };
            }
            delivery.Start();
        }
    }
}
