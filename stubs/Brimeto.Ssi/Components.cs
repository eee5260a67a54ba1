// Stand-in for the vendor's SSI SDK (not served by any registry): its connection dialog and unit
// formats, with only the members that part 003 calls.
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Brimeto.Ssi.Connection;

namespace Brimeto.Ssi.Components.Controls.Connection
{
    /// <summary>
    /// Offers the connection types; ConnectionType and ConnectionParameters are read after OK.
    /// </summary>
    public class ConnectionSettingsDialog : Form
    {
        private readonly ComboBox _comboBoxType = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Dock = DockStyle.Top };

        public ConnectionSettingsDialog(ISensor sensor)
        {
            Text = "Connection Settings";
            ClientSize = new System.Drawing.Size(260, 60);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            foreach (ConnectionType type in Enum.GetValues(typeof(ConnectionType)))
            {
                _comboBoxType.Items.Add(type);
            }
            _comboBoxType.SelectedIndex = 0;
            var buttonOk = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new System.Drawing.Point(90, 30) };
            var buttonCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new System.Drawing.Point(175, 30) };
            Controls.AddRange(new Control[] { _comboBoxType, buttonOk, buttonCancel });
            AcceptButton = buttonOk;
            CancelButton = buttonCancel;
        }

        public ConnectionType ConnectionType
        {
            get { return (ConnectionType)_comboBoxType.SelectedItem; }
        }

        public IEnumerable<IConnectionParameter> ConnectionParameters
        {
            get { return new IConnectionParameter[0]; }
        }
    }
}

namespace Brimeto.Ssi.Components.Core.Formats
{
    /// <summary>
    /// Display text of instrument values: angles in degrees, distances in metres.
    /// </summary>
    public static class Units
    {
        public static class Angles
        {
            public static string Format(double radians)
            {
                return (radians * 180.0 / Math.PI).ToString("0.0000") + "°";
            }
        }

        public static class Distances
        {
            public static string Format(double metres)
            {
                return metres.ToString("0.000") + " m";
            }
        }
    }
}
