// Stand-in for Inventor's API: Inventor's Color type as the code names it ("Inventor.Color"). The
// stand-in's colours are InvColor (so that files importing both Inventor and System.Drawing still
// mean System.Drawing.Color by "Color"); this assembly, referenced only by the parts that name
// Inventor.Color, keeps that name out of the others' sight. It converts to and from InvColor.
namespace Inventor
{
    public class Color : InventorObject
    {
        private readonly InvColor color;
        private Color(InvColor color) { this.color = color; }

        public byte Red { get => color.Red; set => color.Red = value; }
        public byte Green { get => color.Green; set => color.Green = value; }
        public byte Blue { get => color.Blue; set => color.Blue = value; }
        public double Opacity { get => color.Opacity; set => color.Opacity = value; }

        public static implicit operator Color(InvColor c) => c == null ? null : new Color(c);
        public static implicit operator InvColor(Color c) => c?.color;
    }
}
