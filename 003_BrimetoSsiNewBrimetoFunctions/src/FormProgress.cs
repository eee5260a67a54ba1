using System.Drawing;
using System.Windows.Forms;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    /// <summary>
    /// Shown modally while an operation runs; its title is the operation. The owner closes it with
    /// OK when the operation ends, Cancel closes it with DialogResult.Cancel.
    /// </summary>
    internal class FormProgress : Form
    {
        public FormProgress()
        {
            var buttonCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(137, 41) };
            Controls.Add(new ProgressBar { Style = ProgressBarStyle.Marquee, Location = new Point(12, 12), Size = new Size(200, 23) });
            Controls.Add(buttonCancel);
            CancelButton = buttonCancel;
            ClientSize = new Size(224, 76);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            ControlBox = false;
            StartPosition = FormStartPosition.CenterParent;
        }
    }
}
