// Stand-in for Inventor's API: planar and 3D sketches and their entities, with their proxies.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Inventor
{
    /// <summary>Inventor's base of PlanarSketches.</summary>
    public partial class Sketches : InvCollection<PlanarSketch> { }

    public partial class PlanarSketches : Sketches
    {
        private readonly PartComponentDefinition parent;
        internal PlanarSketches(PartComponentDefinition parent) { this.parent = parent; }

        /// <summary>
        /// useFaceEdges is ignored in this stub, so the new sketch starts without projected edges,
        /// unlike Inventor, which projects the face's edges into the sketch when the flag is true.
        /// </summary>
        public PlanarSketch Add(object planarEntity, bool useFaceEdges = false)
        {
            var s = new PlanarSketch(parent, "Sketch" + (items.Count + 1)) { PlanarEntity = planarEntity };
            Undo.Record(() => items.Remove(s));
            return AddItem(s);
        }
    }

    public partial class PlanarSketch : InventorObject
    {
        private bool visible = true;
        protected PlanarSketch() { }
        internal PlanarSketch(PartComponentDefinition parent, string name) { Parent = parent; Name = name; }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kPlanarSketchObject;
        public virtual object Parent { get; }
        public virtual string Name { get; set; }
        public object PlanarEntity { get; internal set; }

        public virtual bool Visible
        {
            get => visible;
            set { bool old = visible; visible = value; Undo.Record(() => visible = old); }
        }

        public virtual SketchEntity AddEntity(string name)
        {
            var e = new SketchEntity(this, name);
            entities.Add(e);
            return e;
        }

        internal readonly List<SketchEntity> entities = new List<SketchEntity>();
        public virtual IList<SketchEntity> SketchEntities => entities;

        internal override object CreateProxy(ComponentOccurrence occurrence) => new PlanarSketchProxy(this, occurrence);
    }

    public partial class PlanarSketchProxy : PlanarSketch
    {
        internal PlanarSketchProxy(PlanarSketch native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kPlanarSketchProxyObject;
        public PlanarSketch NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override object Parent => ContainingOccurrence.Parent;
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override bool Visible { get => NativeObject.Visible; set => NativeObject.Visible = value; }
    }

    public partial class Sketches3D : InvCollection<Sketch3D>
    {
        private readonly PartComponentDefinition parent;
        internal Sketches3D(PartComponentDefinition parent) { this.parent = parent; }

        public Sketch3D Add()
        {
            var s = new Sketch3D(parent, "3D Sketch" + (items.Count + 1));
            Undo.Record(() => items.Remove(s));
            return AddItem(s);
        }
    }

    public partial class Sketch3D : InventorObject
    {
        private bool visible = true;
        protected Sketch3D() { }
        internal Sketch3D(PartComponentDefinition parent, string name) { Parent = parent; Name = name; }

        public override ObjectTypeEnum Type => ObjectTypeEnum.kSketch3DObject;
        public virtual object Parent { get; }
        public virtual string Name { get; set; }

        public virtual bool Visible
        {
            get => visible;
            set { bool old = visible; visible = value; Undo.Record(() => visible = old); }
        }

        public virtual SketchEntity3D AddEntity(string name) => new SketchEntity3D(this, name);

        internal override object CreateProxy(ComponentOccurrence occurrence) => new Sketch3DProxy(this, occurrence);
    }

    public partial class Sketch3DProxy : Sketch3D
    {
        internal Sketch3DProxy(Sketch3D native, ComponentOccurrence occurrence) { NativeObject = native; ContainingOccurrence = occurrence; }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kSketch3DProxyObject;
        public Sketch3D NativeObject { get; }
        public ComponentOccurrence ContainingOccurrence { get; }
        public override object Parent => ContainingOccurrence.Parent;
        public override string Name { get => NativeObject.Name; set => NativeObject.Name = value; }
        public override bool Visible { get => NativeObject.Visible; set => NativeObject.Visible = value; }
    }

    /// <summary>An entity of a planar sketch (a line, a circle...): its Parent is the sketch.</summary>
    public partial class SketchEntity : InventorObject
    {
        internal SketchEntity(PlanarSketch parent, string name) { Parent = parent; Name = name; }
        public PlanarSketch Parent { get; }
        public string Name { get; set; }
    }

    public partial class SketchEntity3D : InventorObject
    {
        internal SketchEntity3D(Sketch3D parent, string name) { Parent = parent; Name = name; }
        public Sketch3D Parent { get; }
        public string Name { get; set; }
    }
}
