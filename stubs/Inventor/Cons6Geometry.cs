// Stand-in for Inventor's API: the 3D sketch intersection curves the intersection tools use (cons6):
// one sketch line for each face of the body the plane cuts (the faces' cuts are in Bodies.cs).
using System;
using System.Collections.Generic;

namespace Inventor
{
    public partial class Sketches3D
    {
        internal void Remove(Sketch3D s) { RemoveItem(s); Undo.Record(() => items.Add(s)); }
    }

    public partial class Sketch3D
    {
        private IntersectionCurves intersectionCurves;
        internal readonly List<SketchEntity3D> entities3D = new List<SketchEntity3D>();
        public IntersectionCurves IntersectionCurves => intersectionCurves ?? (intersectionCurves = new IntersectionCurves(this));
        public ObjectsEnumerator SketchEntities3D => new ObjectsEnumerator(entities3D);
        /// <summary>
        /// HealthStatus is fixed at up to date and Solve does nothing in this stub; in Inventor,
        /// Solve recomputes the sketch and HealthStatus reports its actual state.
        /// </summary>
        public HealthStatusEnum HealthStatus => HealthStatusEnum.kUpToDateHealth;
        public void Solve() { }
        public virtual void Delete() => ((PartComponentDefinition)Parent).Sketches3D.Remove(this);
    }

    public partial class IntersectionCurves : InvCollection<IntersectionCurve>
    {
        private readonly Sketch3D sketch;
        internal IntersectionCurves(Sketch3D sketch) { this.sketch = sketch; }

        /// <summary>The curves where a surface body meets a plane: one 3D sketch line per face the plane cuts.</summary>
        public IntersectionCurve Add(object entity1, object entity2)
        {
            if (!(entity1 is SurfaceBody body)) throw new ArgumentException("Not a supported body");
            Plane plane = Plane.Of(entity2);
            var curve = new IntersectionCurve();
            foreach (Face f in body.Faces)
            {
                Point[] ends = f.CutBy(plane);
                if (ends == null) continue;
                var line = new SketchLine3D(sketch, "Line" + (sketch.entities3D.Count + 1), ends[0], ends[1]);
                sketch.entities3D.Add(line);
                curve.SketchEntities.AddItem(line);
            }
            return AddItem(curve);
        }
    }

    public partial class IntersectionCurve : InventorObject
    {
        public ObjectsEnumerator SketchEntities { get; } = new ObjectsEnumerator();
    }

    public partial class SketchLine3D : SketchEntity3D
    {
        internal readonly Point start, end;
        internal SketchLine3D(Sketch3D parent, string name, Point start, Point end) : base(parent, name) { this.start = start; this.end = end; }
        public Point StartPoint => start.Copy();
        public Point EndPoint => end.Copy();
    }

    public partial class SketchPoint3D : SketchEntity3D
    {
        private readonly Point point;
        internal SketchPoint3D(Sketch3D parent, string name, Point point) : base(parent, name) { this.point = point; }
        public Point Geometry => point.Copy();
    }
}
