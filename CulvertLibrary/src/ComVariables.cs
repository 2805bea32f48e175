using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace CulvertLibrary
{
    /// <summary>
    /// Settings shared by the whole program: how each element is drawn, the screen display and
    /// the plot, with the formatting helpers that go with them.
    /// </summary>
    public static class ComVariables
    {
        public static class Options
        {
            public static readonly ElementOptions Element = new ElementOptions();
            public static readonly DisplayOptions Display = new DisplayOptions();
            public static readonly PrintOptions Print = new PrintOptions();
        }

        public class ElementOptions
        {
            public Color CulvertColor = Color.Blue;
            public DashStyle CulvertLineStyle = DashStyle.Solid;
            public Color DatumColor = Color.Black;
            public DashStyle DatumLineStyle = DashStyle.Solid;
            public Color DesignColor = Color.Red;
            public DashStyle DesignLineStyle = DashStyle.Solid;
            public Color ExistingColor = Color.Green;
            public DashStyle ExistingLineStyle = DashStyle.Dash;
            public Color SubgradeColor = Color.Brown;
            public DashStyle SubgradeLineStyle = DashStyle.DashDot;
        }

        public class DisplayOptions
        {
            /// <summary>
            /// Horizontal run per unit of rise of the construction lines from the shoulders.
            /// </summary>
            public double ConstructSlope = 2.0;
        }

        /// <summary>
        /// The plot's scales are the denominators of 1:n (never zero); gaps are in millimetres.
        /// </summary>
        public class PrintOptions
        {
            public Font Font = new Font(FontFamily.GenericSansSerif, 8.0f);
            public double HorizontalGap = 20.0;
            public double VerticalGap = 20.0;
            public double HorizontalScale = 200.0;
            public double VerticalScale = 100.0;
            public bool Monochrome = false;
        }

        public static string DblFormat(double value, string format)
        {
            return value.ToString(format);
        }

        /// <summary>
        /// A KeyPress handler that lets only digits, one decimal point, a leading minus and
        /// control keys into a text box.
        /// </summary>
        public static void NumericTextbox(object sender, KeyPressEventArgs e)
        {
            string text = ((Control)sender).Text;
            char c = e.KeyChar;
            if (char.IsDigit(c) || char.IsControl(c))
            {
                return;
            }
            e.Handled = !((c == '.' && !text.Contains(".")) || (c == '-' && !text.Contains("-")));
        }
    }
}
