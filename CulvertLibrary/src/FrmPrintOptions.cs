/*
 * A modal dialog built in code. The constructor loads the caller's PrintOptions into four numeric
 * boxes, a font label and a check box. Nothing reaches the options until OK, which validates all
 * four boxes and then writes every field back into that same object. Cancel works through
 * CancelButton and btnCancel's DialogResult, and closes without writing anything.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace CulvertLibrary
{
    /// <summary>
    /// Edits the plot options: scales (1:n), gaps in mm, text font and monochrome. OK writes them
    /// back to the given options; a scale that is zero or no number is refused and the dialog
    /// stays open.
    /// </summary>
    public class FrmPrintOptions : Form
    {
        /// <summary>
        /// The caller's own object, changed in place on OK, so the caller sees the new values
        /// through its reference.
        /// </summary>
        private readonly ComVariables.PrintOptions options;
        /// <summary>
        /// The font picked so far. It reaches options only on OK, so choosing a font and then
        /// cancelling leaves options.Font unchanged.
        /// </summary>
        private Font font;
        private NumericTextBox txtHorizontalScale;
        private NumericTextBox txtVerticalScale;
        private NumericTextBox txtHorizontalGap;
        private NumericTextBox txtVerticalGap;
        private Label lblFont;
        private Button btnFont;
        private CheckBox chkMonochrome;
        private Button btnOk;
        private Button btnCancel;
        private ErrorProvider errorProvider;

        public FrmPrintOptions(ComVariables.PrintOptions options)
        {
            // Must run first, because it creates the boxes that the following lines fill.
            InitializeComponent();
            this.options = options;
            font = options.Font;
            txtHorizontalScale.Value = options.HorizontalScale;
            txtVerticalScale.Value = options.VerticalScale;
            txtHorizontalGap.Value = options.HorizontalGap;
            txtVerticalGap.Value = options.VerticalGap;
            chkMonochrome.Checked = options.Monochrome;
            ShowFont();
        }

        private void ShowFont()
        {
            lblFont.Text = string.Format("{0}, {1} pt", font.Name, font.SizeInPoints);
        }

        /// <summary>
        /// The font dialog opens on the current pick. If it is cancelled, both the font field and
        /// the label stay as they were.
        /// </summary>
        private void btnFont_Click(object sender, EventArgs e)
        {
            using (FontDialog dlg = new FontDialog())
            {
                dlg.Font = font;
                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    font = dlg.Font;
                    ShowFont();
                }
            }
        }

        /// <summary>
        /// Marks the box when its value is refused (NaN, or a scale that is not above zero).
        /// </summary>
        private bool Refused(NumericTextBox box, bool isScale)
        {
            double v = box.Value;
            string error = double.IsNaN(v) ? "Enter a number." : (isScale && v <= 0) ? "The scale must be above zero." : "";
            // An empty message clears any mark left by an earlier OK, so a box the user has
            // corrected loses its error icon.
            errorProvider.SetError(box, error);
            return error != "";
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            // The non-short-circuit | makes all four boxes get checked and marked in one click.
            // With || the first refusal would leave the others unmarked.
            bool refused = Refused(txtHorizontalScale, true) | Refused(txtVerticalScale, true)
                | Refused(txtHorizontalGap, false) | Refused(txtVerticalGap, false);
            if (refused)
            {
                return;
            }
            // Reached only when no box was refused, so neither NaN nor a scale at or below zero is
            // written.
            options.HorizontalScale = txtHorizontalScale.Value;
            options.VerticalScale = txtVerticalScale.Value;
            options.HorizontalGap = txtHorizontalGap.Value;
            options.VerticalGap = txtVerticalGap.Value;
            options.Font = font;
            options.Monochrome = chkMonochrome.Checked;
            DialogResult = DialogResult.OK;
            Close();
        }

        /// <summary>
        /// Adds a caption and a box on the row at top. The tab order comes from top / 26, so rows
        /// 12, 38, 64 and 90 get 0, 1, 2 and 3, ahead of btnFont's 5.
        /// </summary>
        private NumericTextBox AddNumber(string name, string caption, int top)
        {
            Label label = new Label();
            label.Location = new Point(12, top + 3);
            label.Size = new Size(130, 17);
            label.Text = caption;
            NumericTextBox box = new NumericTextBox();
            box.AcceptsSign = false;
            box.Location = new Point(148, top);
            box.Name = name;
            box.Size = new Size(80, 20);
            box.TabIndex = top / 26;
            Controls.Add(label);
            Controls.Add(box);
            return box;
        }

        private void InitializeComponent()
        {
            this.lblFont = new Label();
            this.btnFont = new Button();
            this.chkMonochrome = new CheckBox();
            this.btnOk = new Button();
            this.btnCancel = new Button();
            this.errorProvider = new ErrorProvider();
            this.SuspendLayout();
            this.txtHorizontalScale = AddNumber("txtHorizontalScale", "Horizontal scale  1 :", 12);
            this.txtVerticalScale = AddNumber("txtVerticalScale", "Vertical scale  1 :", 38);
            this.txtHorizontalGap = AddNumber("txtHorizontalGap", "Horizontal gap (mm):", 64);
            this.txtVerticalGap = AddNumber("txtVerticalGap", "Vertical gap (mm):", 90);
            // 
            // lblFont
            // 
            this.lblFont.BorderStyle = BorderStyle.Fixed3D;
            this.lblFont.Location = new Point(12, 121);
            this.lblFont.Name = "lblFont";
            this.lblFont.Size = new Size(180, 20);
            this.lblFont.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // btnFont
            // 
            this.btnFont.Location = new Point(198, 119);
            this.btnFont.Name = "btnFont";
            this.btnFont.Size = new Size(30, 23);
            this.btnFont.TabIndex = 5;
            this.btnFont.Text = "...";
            this.btnFont.Click += new EventHandler(this.btnFont_Click);
            // 
            // chkMonochrome
            // 
            this.chkMonochrome.Location = new Point(12, 150);
            this.chkMonochrome.Name = "chkMonochrome";
            this.chkMonochrome.Size = new Size(180, 20);
            this.chkMonochrome.TabIndex = 6;
            this.chkMonochrome.Text = "Monochrome";
            // 
            // btnOk
            // 
            this.btnOk.Location = new Point(72, 182);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new Size(75, 23);
            this.btnOk.TabIndex = 7;
            this.btnOk.Text = "OK";
            this.btnOk.Click += new EventHandler(this.btnOk_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = DialogResult.Cancel;
            this.btnCancel.Location = new Point(153, 182);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(75, 23);
            this.btnCancel.TabIndex = 8;
            this.btnCancel.Text = "Cancel";
            // 
            // FrmPrintOptions
            // 
            this.AcceptButton = this.btnOk;
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new Size(252, 217);
            this.Controls.Add(this.lblFont);
            this.Controls.Add(this.btnFont);
            this.Controls.Add(this.chkMonochrome);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FrmPrintOptions";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Plot Options";
            this.ResumeLayout(false);
        }
    }
}
