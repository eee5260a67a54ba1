/*
 * Displays instrument state (connection, busy, tracking, direct reflex, lock, power and target ID)
 * through short labels and two buttons. Clicks on those buttons are forwarded as the
 * ShowBrimetoFunctions and ShowTargetList events. Each setter may be called from any thread; off
 * the UI thread it calls itself again through Invoke, which waits until the UI thread has run it.
 * SetConnected records the connection state that SetBusy later consults, and it hides the status
 * labels on disconnect.
 */
using System;
using System.Globalization;
using System.Windows.Forms;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    public partial class InstrumentStatusControl : UserControl, IInstrumentStatus
    {
        public event EventHandler ShowBrimetoFunctions;
        public event EventHandler ShowTargetList;

        /// <summary>
        /// Last value passed to SetConnected; SetBusy reads it so that the end of a busy period
        /// cannot enable the buttons while disconnected.
        /// </summary>
        private bool _isConnected;

        public InstrumentStatusControl()
        {
            InitializeComponent();
        }

        #region IInstrumentStatus Members

        public void SetTracking(bool isTrackingActive)
        {
            if (InvokeRequired)
            {
                Invoke(new Action<bool>(SetTracking), isTrackingActive);
                return;
            }
            // Once shown, the label stays visible until a disconnect hides it.
            labelTrkStd.Visible = true;
            labelTrkStd.Text = isTrackingActive ? "T" : "S";
        }

        public void SetDirectReflex(bool isDirectReflexActive)
        {
            if (InvokeRequired)
            {
                Invoke(new Action<bool>(SetDirectReflex), isDirectReflexActive);
                return;
            }
            labelDR.Visible = isDirectReflexActive;
        }

        public void SetConnected(bool isConnected)
        {
            if (InvokeRequired)
            {
                Invoke(new Action<bool>(SetConnected), isConnected);
                return;
            }
            _isConnected = isConnected;
            buttonInstrument.Enabled = isConnected;
            buttonTarget.Enabled = isConnected;

            // On disconnect every status label is hidden; on connect only the tracking label
            // reappears, reading "S" until SetTracking reports otherwise.
            if (!isConnected)
            {
                labelDR.Visible = false;
                labelPower.Visible = false;
                labelID.Visible = false;
                labelLocked.Visible = false;
                labelTrkStd.Visible = false;
            }
            else
                SetTracking(false);

        }

        public void SetBusy(bool isBusy)
        {
            if (InvokeRequired)
            {
                Invoke(new Action<bool>(SetBusy), isBusy);
                return;
            }
            // Both buttons are blocked while the instrument is busy, and stay blocked while it is
            // not connected.
            buttonInstrument.Enabled = !isBusy && _isConnected;
            buttonTarget.Enabled = !isBusy && _isConnected;
        }

        public void SetLocked(bool isLocked)
        {
            if (InvokeRequired)
            {
                Invoke(new Action<bool>(SetLocked), isLocked);
                return;
            }
            labelLocked.Visible = isLocked;
        }

        public void SetPower(string state)
        {
            if (InvokeRequired)
            {
                Invoke(new Action<string>(SetPower), state);
                return;
            }
            // For example, a state of "OK" is displayed as "Power: OK"; the label stays visible
            // until a disconnect hides it.
            labelPower.Visible = true;
            labelPower.Text = string.Format("Power: {0}", state);
        }

        public void SetTargetID(int id)
        {
            if (InvokeRequired)
            {
                Invoke(new Action<int>(SetTargetID), id);
                return;
            }
            // An ID of 0 hides the label while its text is still updated; any other ID is shown
            // formatted with the invariant culture, e.g. 5 as "5".
            labelID.Visible = id != 0;
            labelID.Text = id.ToString(CultureInfo.InvariantCulture);
        }

        #endregion

        private void buttonInstrument_Click(object sender, EventArgs e)
        {
            OnShowBrimetoFunctions(EventArgs.Empty);
        }

        private void buttonTarget_Click(object sender, EventArgs e)
        {
            OnShowTargetList(EventArgs.Empty);
        }

        private void OnShowBrimetoFunctions(EventArgs e)
        {
            // Copying the delegate to a local first means a handler removed on another thread
            // between the null check and the call cannot cause a null reference.
            EventHandler handler = ShowBrimetoFunctions;
            if (handler != null) handler(this, e);
        }

        private void OnShowTargetList(EventArgs e)
        {
            EventHandler handler = ShowTargetList;
            if (handler != null) handler(this, e);
        }

    }
}
