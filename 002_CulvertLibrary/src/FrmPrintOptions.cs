// Placeholder until the dialog is written (issue 6).
using System.Windows.Forms;

namespace CulvertLibrary
{
    public class FrmPrintOptions : Form
    {
        public FrmPrintOptions(ComVariables.PrintOptions options)
        {
        }
    }
}
