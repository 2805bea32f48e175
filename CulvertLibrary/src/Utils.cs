using System;
using System.Drawing;
using System.Globalization;

namespace CulvertLibrary
{
    public static class Utils
    {
        /// <summary>
        /// The overlap of box r1 with r2, the rectangle of a line from its start to its end
        /// (LineClass.Bounds), running the same way as r2; RectangleF.Empty when they do not meet.
        /// Rectangles of zero width or height (level or plumb lines) still overlap where they touch.
        /// </summary>
        public static RectangleF GetIntersectRectangle(RectangleF r1, RectangleF r2)
        {
            RectangleF overlap = RectangleF.Intersect(r1, RectangleF.FromLTRB(Math.Min(r2.Left, r2.Right),
                Math.Min(r2.Top, r2.Bottom), Math.Max(r2.Left, r2.Right), Math.Max(r2.Top, r2.Bottom)));
            if (overlap == RectangleF.Empty) return overlap;
            return RectangleF.FromLTRB(r2.Width < 0 ? overlap.Right : overlap.Left, r2.Height < 0 ? overlap.Bottom : overlap.Top,
                r2.Width < 0 ? overlap.Left : overlap.Right, r2.Height < 0 ? overlap.Top : overlap.Bottom);
        }

        /// <summary>
        /// Rounds to the given number of decimals, halves away from zero: RoundUp(2.345, 2) is 2.35.
        /// </summary>
        public static double RoundUp(double value, int digits)
        {
            return Math.Round(value, digits, MidpointRounding.AwayFromZero);
        }

        public static bool IsNumeric(string text)
        {
            double value;
            return double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out value);
        }
    }
}
