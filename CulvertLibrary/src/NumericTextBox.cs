/*
 * TextBox for entering a single real number. OnKeyPress lets through only digits, backspace, one
 * decimal point and a minus sign, which toggles the sign once text exists. Value parses the text
 * with invariant rules and falls back to InvalidEntryValue, while setting Value writes the number
 * back through Format, with NaN shown as empty text. IsUserModified turns true on accepted key
 * presses or Delete and is never cleared here; setting Value or Text in code leaves it alone.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;

namespace CulvertLibrary
{
    /// <summary>
    /// TextBox control for user input of real values within a defined range.
    /// </summary>
    [ToolboxItem(true)]
    public class NumericTextBox : TextBox
    {
        public NumericTextBox()
        {
            AcceptsDecimal = true;
            AcceptsSign = true;
            Format = string.Empty;
            InvalidEntryValue = Double.NaN;
            // NaN formats as empty text, so a new box starts empty and its Value reads back as
            // InvalidEntryValue, which is NaN by default.
            Value = Double.NaN;
        }

        // ---------------------------- PROPERTIES ------------------------------

        [Browsable(true)]
        [Category("Behaviour")]
        [Description("Indicates if the decimal point character is accepted as input.")]
        [DefaultValue(true)]
        public bool AcceptsDecimal
        {
            get;
            set;
        }

        [Browsable(true)]
        [Category("Behaviour")]
        [Description("Indicates if the negative sign character is accepted as input.")]
        [DefaultValue(true)]
        public bool AcceptsSign
        {
            get;
            set;
        }

        [Browsable(true)]
        [Category("Appearance")]
        [Description("Specifies how the text that represents the numerical value is formated.")]
        [DefaultValue("")]
        public string Format
        {
            get;
            set;
        }

        [Category("Behaviour")]
        [Description("The Value supplied if the Text property cannot be successfully converted to a number.")]
        [DefaultValue(Double.NaN)]
        public double InvalidEntryValue
        {
            get;
            set;
        }

        [Browsable(true)]
        [Category("Appearance")]
        [Description("The current value of the control.")]
        [DefaultValue(Double.NaN)]
        public double Value
        {
            get
            {
                // Text is parsed with invariant rules, matching the point the key filter allows;
                // text that fails to parse gives InvalidEntryValue.
                if (IsValidDouble(this.Text))
                {
                    return Convert.ToDouble(this.Text, CultureInfo.InvariantCulture);
                }
                else
                {
                    return this.InvalidEntryValue;
                }
            }
            set
            {
                // Example with Format "F2": for text "1.5", setting Value to 1.5 still rewrites
                // the text to "1.50" because the strings differ.
                if (this.Text != ValueToString(value))
                {
                    Text = ValueToString(value);
                }
            }
        }

        [Browsable(false)]
        public override string Text
        {
            get
            {
                return base.Text;
            }
            set
            {
                base.Text = value;
            }
        }

        [Browsable(false)]
        public bool IsUserModified
        {
            get;
            private set;
        }

        // ---------------------------- METHODS ---------------------------------

        protected override void OnKeyUp(KeyEventArgs e)
        {
            base.OnKeyUp(e);
            // Delete changes text without raising KeyPress, so it is counted here as a user edit.
            if (e.KeyCode == Keys.Delete)
            {
                IsUserModified = true;
            }
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            // A minus is only accepted as a typed character into empty text and a point only once.
            int decPoint = Text.IndexOf('.');
            // Example: with text "12", a typed '-' fails the first test because the text is not
            // empty and goes to the sign toggle, giving "-12". The decimal test looks at the whole
            // text, so a second '.' is dropped.
            if ((char.IsDigit(e.KeyChar))
                || (e.KeyChar == '\b')
                || ((Text.Length == 0) && (e.KeyChar == '-') && AcceptsSign)
                || ((decPoint == -1) && (e.KeyChar == '.') && AcceptsDecimal))
            {
                IsUserModified = true;
                base.OnKeyPress(e);
            }
            else if ((e.KeyChar == '-') && AcceptsSign)
            {
                // Marking the key handled keeps the '-' itself out of the text; the sign is
                // toggled by rewriting Text instead.
                e.Handled = true;
                if (Text.StartsWith("-"))
                    Text = Text.Remove(0, 1);
                else
                    Text = "-" + Text;
                // Puts the caret back at the end after Text was rewritten.
                this.SelectionStart = Text.Length;
                IsUserModified = true;
                base.OnKeyPress(e);
            }
            else
            {
                e.Handled = true;
            }
        }

        protected string ValueToString(double value)
        {
            // An empty Format gives the general format; the invariant culture always writes '.' as
            // the decimal point, matching the key filter and the parser.
            string result = value.ToString(Format, CultureInfo.InvariantCulture);
            // Compared against the invariant "NaN" string, so NaN shows as empty text.
            if (result.CompareTo("NaN") == 0)
            {
                result = string.Empty;
            }
            return result;
        }

        static private bool IsValidDouble(string text)
        {
            double value;
            // Float allows surrounding spaces, a sign, a point and an exponent, and AllowThousands
            // also accepts commas, so "1,000" reads as 1000; text of just "-" or "." fails.
            return double.TryParse(text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out value);
        }
    }
}
