// Stand-in for Inventor's API: what iCopy and the Excel work point link use: work points (fixed
// points with a name), units, window extents. Points are held in the part's own coordinates (cm).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace Inventor
{
    public abstract partial class ComponentDefinition
    {
        private WorkPoints workPoints;

        /// <summary>The definition's work points; a new one holds the origin's "Center Point".</summary>
        public WorkPoints WorkPoints => workPoints ?? (workPoints = new WorkPoints(this));
    }

    public partial class WorkPoints : InvCollection<WorkPoint>
    {
        private readonly ComponentDefinition parent;
        internal WorkPoints(ComponentDefinition parent)
        {
            this.parent = parent;
            items.Add(new WorkPoint(parent, "Center Point", new Point(0, 0, 0)));
        }

        /// <summary>A work point fixed at a position, named "Work Point<n>".</summary>
        public WorkPoint AddFixed(Point point, bool construction = false)
        {
            int n = items.Count;
            while (Find("Work Point" + n) != null) n++;
            var wp = new WorkPoint(parent, "Work Point" + n, point.Copy());
            Undo.Record(() => items.Remove(wp));
            return AddItem(wp);
        }

        internal WorkPoint Find(string name) => items.Find(w => w.Name == name);
        internal void Remove(WorkPoint wp) { int i = items.IndexOf(wp); items.Remove(wp); Undo.Record(() => items.Insert(i, wp)); }
    }

    public partial class WorkPoint : InventorObject
    {
        private string name;
        private Point point;
        private bool visible = true;
        protected WorkPoint() { }
        internal WorkPoint(ComponentDefinition parent, string name, Point point) { Parent = parent; this.name = name; this.point = point; }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPointObject;
        public virtual ComponentDefinition Parent { get; }

        /// <summary>Names are unique in a part: a name already taken is refused.</summary>
        public virtual string Name
        {
            get => name;
            set
            {
                WorkPoint other = Parent.WorkPoints.Find(value);
                if (other != null && other != this) throw new ArgumentException("The name is already used: " + value);
                Undo.Set(ref name, value, v => name = v);
            }
        }

        /// <summary>The position (a copy: changing it does not move the work point).</summary>
        public virtual Point Point => point.Copy();
        public virtual bool Visible { get => visible; set => Undo.Set(ref visible, value, v => visible = v); }
        public virtual void SetFixed(Point p) => Undo.Set(ref point, p.Copy(), v => point = v);
        public virtual void Delete(bool retainDependents = false) => Parent.WorkPoints.Remove(this);
        internal override object CreateProxy(ComponentOccurrence occurrence) => new WorkPointProxy(this, occurrence);
    }

    /// <summary>A work point seen through an occurrence: its position in the assembly.</summary>
    public partial class WorkPointProxy : WorkPoint
    {
        internal WorkPointProxy(WorkPoint native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kWorkPointProxyObject;
        public WorkPoint NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override ComponentDefinition Parent => NativeObject.Parent;
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override bool Visible { get => NativeObject.Visible; set => NativeObject.Visible = value; }
        public override Point Point { get { Point p = NativeObject.Point; p.TransformBy(ContainingOccurrence.Transformation); return p; } }
        public override void SetFixed(Point p) => throw new InvalidOperationException("A proxy can't be moved");
        public override void Delete(bool retainDependents = false) => NativeObject.Delete(retainDependents);
    }

    public partial class PartComponentDefinition
    {
        /// <summary>Deletes the work points in the collection.</summary>
        public void DeleteObjects(ObjectCollection objects, bool retainDependents = false)
        {
            foreach (object o in objects) ((WorkPoint)o).Delete(retainDependents);
        }
    }

    public abstract partial class _Document
    {
        public UnitsOfMeasure UnitsOfMeasure { get; } = new UnitsOfMeasure();
    }

    public partial class UnitsOfMeasure : InventorObject
    {
        public UnitsTypeEnum LengthUnits { get; set; } = UnitsTypeEnum.kMillimeterLengthUnits;
    }

    public partial class View
    {
        public int Left { get; set; }
        public int Top { get; set; }
        public int Width { get; set; } = 1024;
        public int Height { get; set; } = 768;
        public void GetWindowExtents(ref int top, ref int left, ref int width, ref int height)
        {
            top = Top; left = Left; width = Width; height = Height;
        }
        public void Fit(bool transition = true) { }
    }
}
