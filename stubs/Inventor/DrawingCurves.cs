// Stand-in for Inventor's API: a drawing view's curve, its segments, and the model geometry (an edge,
// or an edge proxy in an assembly) the curve shows.
namespace Inventor
{
    public partial class DrawingCurve : InventorObject
    {
        public DrawingCurve(object modelGeometry) { ModelGeometry = modelGeometry; }
        public object ModelGeometry { get; }
    }

    public partial class DrawingCurveSegment : InventorObject
    {
        public DrawingCurveSegment(DrawingCurve parent) { Parent = parent; }
        public DrawingCurve Parent { get; }
    }
}
