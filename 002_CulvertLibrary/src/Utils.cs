using System;
using System.Drawing;
using System.Globalization;

namespace CulvertLibrary
{
    public static class Utils
    {
        /// <summary>
        /// The overlap of two rectangles, or RectangleF.Empty when they do not meet. Rectangles
        /// of zero width or height (level or plumb lines) still overlap where they touch.
        /// </summary>
        public static RectangleF GetIntersectRectangle(RectangleF r1, RectangleF r2)
        {
            return RectangleF.Intersect(r1, r2);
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
