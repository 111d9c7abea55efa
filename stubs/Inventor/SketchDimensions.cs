// Stand-in for Inventor's API: whether a sketch shows its dimensions (planar and 3D sketches, proxies).
namespace Inventor
{
    public partial class PlanarSketch
    {
        private bool dimensionsVisible = true;
        public virtual bool DimensionsVisible
        {
            get => dimensionsVisible;
            set => Undo.Set(ref dimensionsVisible, value, v => dimensionsVisible = v);
        }
    }

    public partial class PlanarSketchProxy
    {
        public override bool DimensionsVisible { get => NativeObject.DimensionsVisible; set => NativeObject.DimensionsVisible = value; }
    }

    public partial class Sketch3D
    {
        private bool dimensionsVisible = true;
        public virtual bool DimensionsVisible
        {
            get => dimensionsVisible;
            set => Undo.Set(ref dimensionsVisible, value, v => dimensionsVisible = v);
        }
    }

    public partial class Sketch3DProxy
    {
        public override bool DimensionsVisible { get => NativeObject.DimensionsVisible; set => NativeObject.DimensionsVisible = value; }
    }
}
