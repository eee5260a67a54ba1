/*
 * A launcher panel for instrument functions. SetSensor takes optional interfaces from a sensor and
 * shows only the buttons whose interface exists and suits the current target. Each button hides
 * this panel and starts a begin/end instrument call, marking the instrument busy while it runs.
 * Callbacks pass failures to the error handler and clear the busy flag. Measurement and tracking
 * results become Measurement objects, get the stored ppm correction when it is enabled, and are
 * raised as MeasurementCompleted or TrackingDataIncoming. SetSensor must run before the panel is
 * shown, because the handlers use the interface fields it fills.
 */
#region Using Directives

using System;
using System.Windows.Forms;

//Import of Brimeto Interfaces
using Brimeto.Ssi.Interfaces;                   //General use Brimeto interfaces
using Brimeto.Ssi.Interfaces.Joystick;          //Joystick interfaces
using Brimeto.Ssi.Interfaces.Power;             //Power interfaces
using Brimeto.Ssi.Interfaces.Servo;             //Servo interfaces
using Brimeto.Ssi.Interfaces.Dr;                //Distance ready interfaces
using Brimeto.Ssi.Interfaces.TotalStation;      //General interfaces for total stations
using Brimeto.Ssi.Interfaces.TotalStation.Observations;
using Brimeto.Ssi.Interfaces.TotalStation.Search;
using Brimeto.Ssi.Interfaces.TotalStation.Targets;
using EventHandler = System.EventHandler;

#endregion

namespace Brimeto.Ssi.NewBrimetoFunctions {
    /// <summary>
    /// _correction and _applyCorrection are set only by the weather correction dialog, and both the
    /// single-measurement and the tracking paths read them.
    /// </summary>
    public class FormBrimetoFunctions : System.Windows.Forms.Form {

        #region Start of Interface properties
        /// <summary>measurement interface</summary>
        private Brimeto.Ssi.Interfaces.TotalStation.Observations.ISsiMeasurement _measurement;

        /// <summary>search interface</summary>
        private Brimeto.Ssi.Interfaces.TotalStation.Search.ISsiSearch _search;

        /// <summary>tracking interface</summary>
        private Brimeto.Ssi.Interfaces.TotalStation.Observations.ISsiTracking _tracking;

        /// <summary>servo interface</summary>
        private Brimeto.Ssi.Interfaces.Servo.ISsiServo _servo;

        /// <summary>face interface</summary>
        private Brimeto.Ssi.Interfaces.TotalStation.ISsiFace _face;

        /// <summary>joystick inteface</summary>
        private Brimeto.Ssi.Interfaces.Joystick.ISsiJoystick _joystick;

        /// <summary>track light interface</summary>
        private Brimeto.Ssi.Interfaces.TotalStation.ISsiTrackLight _trackLight;

        /// <summary>power interface</summary>
        private Brimeto.Ssi.Interfaces.Power.ISsiPower _power;

        /// <summary>temperature interface</summary>
        private Brimeto.Ssi.Interfaces.ISsiTemperature _temperature;

        /// <summary>pressure interface</summary>
        private Brimeto.Ssi.Interfaces.ISsiPressure _pressure;

        /// <summary>ppm interface</summary>
        private Brimeto.Ssi.Interfaces.ISsiPpmCorrectionParameter _ppmCorrectionParameter;

        /// <summary>idle angles interface</summary>
        private Brimeto.Ssi.Interfaces.TotalStation.ISsiIdleAngles _idleAngles;
#endregion

        #region Start of member data

        /// <summary>Object for handling errors</summary>
        private readonly IErrorHandler _errorHandler;

        /// <summary>Object for handling instrument status</summary>
        private readonly IInstrumentStatus _instrumentStatus;

        /// <summary>Object for writing log messages</summary>
        private readonly ILogWriter _logWriter;

        /// <summary>Progress form</summary>
        private readonly FormProgress _progressForm;

        /// <summary>Joystick form</summary>
        private readonly FormJoystick _joystickForm;

        /// <summary>Weather correction form</summary>
        private readonly FormWeatherCorrection _weatherCorrection;

        /// <summary>Form for tracking window</summary>
        private readonly FormTrackingWindow _trackingWindowForm;

        /// <summary>measurement completed</summary>
        internal event EventHandler<MeasurementCompletedEventArgs> MeasurementCompleted;

        /// <summary>New tracking data was received in continuously tracking mode</summary>
        internal event EventHandler<TrackingDataIncomingEventArgs> TrackingDataIncoming;

        /// <summary>
        /// Current correction
        /// </summary>
        private PpmCorrection _correction;

        /// <summary>
        /// Flag indicating whether correction should be applied
        /// </summary>
        private bool _applyCorrection;
#endregion

#region Constructor/destructor
        /// <summary>
        /// Creates new instance
        /// </summary>
        public FormBrimetoFunctions(IErrorHandler errorHandler, IInstrumentStatus instrumentStatus, ILogWriter logWriter) {
            // The collaborators are stored first because the sub-forms built below receive the
            // error handler and log writer.
            _errorHandler = errorHandler;
            _instrumentStatus = instrumentStatus;
            _logWriter = logWriter;

            InitializeComponent();
            // Each sub-form is created once and reused on every click. Forms shown with ShowDialog
            // are hidden, not disposed, when closed, so their state lasts between openings.
            _progressForm = new FormProgress();
            _joystickForm = new FormJoystick(_errorHandler);
            _weatherCorrection = new FormWeatherCorrection(_errorHandler);
            _trackingWindowForm = new FormTrackingWindow(_errorHandler, _logWriter);
            this.buttonMeasure.Image = Properties.Resources.InstrfuncOrionSTD;
        }

        /// <summary>
        /// Dispose all disposable objects
        /// </summary>
        /// <param name="disposing">Flag indicating whether Dispose was called 
        /// explicitly or by the .Net frameowrk (not referenced anymore).</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
#endregion 

#region Member Public
        /// <summary>
        /// Sets the sensor
        /// </summary>
        public void SetSensor(ISensor sensor) {
            // The code treats a null result as "not supported". AdjustVisibility hides the
            // matching button, so the click handlers can use these fields without checks.
            _measurement = sensor.GetInterface<ISsiMeasurement>(InterfaceTypeTotalStation.Measurement);
            _search = sensor.GetInterface<ISsiSearch>(InterfaceTypeTotalStation.Search);
            _tracking = sensor.GetInterface<ISsiTracking>(InterfaceTypeTotalStation.Tracking);
            _servo = sensor.GetInterface<ISsiServo>(Brimeto.Ssi.Interfaces.InterfaceType.Servo );
            _face = sensor.GetInterface<ISsiFace>(InterfaceTypeTotalStation.Face);
            _joystick = sensor.GetInterface<ISsiJoystick>(Brimeto.Ssi.Interfaces.InterfaceType.Joystick);
            _trackLight = sensor.GetInterface<ISsiTrackLight>(InterfaceTypeTotalStation.TrackLight);
            _pressure = sensor.GetInterface<ISsiPressure>(Brimeto.Ssi.Interfaces.InterfaceType.Pressure);
            _temperature = sensor.GetInterface<ISsiTemperature>(Brimeto.Ssi.Interfaces.InterfaceType.Temperature);
            _ppmCorrectionParameter = sensor.GetInterface<ISsiPpmCorrectionParameter>(Brimeto.Ssi.Interfaces.InterfaceType.PpmCorrectionParameter);
            _idleAngles = sensor.GetInterface<ISsiIdleAngles>(InterfaceTypeTotalStation.IdleAngles);
            
            // The tracking observation handler is attached only when the sensor offers tracking.
            if (_tracking != null) {
                _tracking.NewTrackingObservations += TrackingOnNewTrackingObservations;
            }

            // The target and power interfaces are used without a null check, so this method needs
            // the sensor to provide both.
            var targets = sensor.GetInterface<ISsiTargets>(InterfaceTypeTotalStation.Target);
            targets.TargetChanged += TargetsOnTargetChanged;

            _power = sensor.GetInterface<ISsiPower>(Brimeto.Ssi.Interfaces.InterfaceType.Power);
            _power.CurrentPowerSourceChanged += CurrentPowerOnCurrentPowerSourceChanged;

            // This sets the power status once. Later changes arrive through
            // CurrentPowerSourceChanged.
            UpdatePowerStatus();

            // Visibility is computed from the target that is current now, and again on every
            // TargetChanged event.
            var target = targets.GetTarget();
            AdjustVisibility(target);
        }
        #endregion

        #region Member Private
        /// <summary>
        /// If the observations are invalid, the exception still carries them, so they go out like
        /// valid data. Any other failure is reported and no event is raised for that batch.
        /// </summary>
        private void TrackingOnNewTrackingObservations(object sender, TrackingObservationsEventArgs e) {
            IObservationContainer observations;
            try {
                observations = e.GetMeasurement();
            }
            catch (InvalidTrackingObservationsException ex) {
                observations = ex.Measurement;
            }
            catch (Exception ex) {
                _errorHandler.HandleError(ex);
                return;
            }

            // Create measurement
            var measurement = Measurement.FromObservationContainer(observations);
            // Check if we have to apply correction
            if (_applyCorrection && measurement.HasSlopeDistance) {
                // The correction is used only after the weather dialog was accepted with apply on,
                // and only when the measurement has a slope distance.
                measurement.SlopeDistance = _correction.ApplyTo(measurement.SlopeDistance);
            }

            // Nothing here moves to the UI thread, so subscribers get the event on the thread that
            // raised NewTrackingObservations.
            var args = new TrackingDataIncomingEventArgs(measurement);
            OnTrackingDataIncoming(args);
        }

        private void CurrentPowerOnCurrentPowerSourceChanged(object sender, PowerSourceEventArgs e) {
            UpdatePowerStatus();
        }

        /// <summary>
        /// The power status text is "Battery (state)" or "External (state)", where state is the
        /// ToString() of the source's State. Any other source type throws
        /// InvalidOperationException. That exception reaches SetSensor's caller, or whoever raised
        /// the power event.
        /// </summary>
        private void UpdatePowerStatus() {
            var powerSource = _power.CurrentPowerSource;
            if (powerSource is IBattery) {
                var state = ((IBattery) powerSource).State.ToString();
                _instrumentStatus.SetPower(String.Format("Battery ({0})", state));
            } else if (powerSource is IExternalPower) {
                var state = ((IExternalPower) powerSource).State.ToString();
                _instrumentStatus.SetPower(String.Format("External ({0})", state));
            } else {
                throw new InvalidOperationException(String.Format("Unexpected power source: {0}", powerSource));
            }
        }

        private void TargetsOnTargetChanged(object sender, TargetChangedEventArgs e) {
            var target = e.Target;
            AdjustVisibility(target);
        }

        /// <summary>
        /// Target changes may arrive from a non-UI thread. Invoke runs this method again on the UI
        /// thread and blocks until it finishes, and only then are the controls touched.
        /// </summary>
        private void AdjustVisibility(ITarget currentTarget) {
            if (InvokeRequired) {
                Invoke(new Action<ITarget>(AdjustVisibility), currentTarget);
                return;
            }

            var isPrism = currentTarget is IPrismTarget;
            // A target counts as precise only if it is an advanced prism target whose WorkingMode
            // is Precise.
            var isPrecise = currentTarget is IPrismAdvancedTarget && ((IPrismAdvancedTarget) currentTarget).WorkingMode == WorkingMode.Precise;
            var isSearchSupported = _search != null && _search.IsSupported(SearchParameterType.RelativeAngles);
            
            this.buttonMeasure.Visible = _measurement != null && _measurement.IsSupported(MeasurementType.Distance);
            // Search is offered only for a prism that is not in precise mode, and only if
            // relative-angle search is supported. For example, an advanced prism in Precise mode
            // hides Search even when search is supported.
            this.buttonSearch.Visible = isSearchSupported && isPrism && !isPrecise;
            this.checkBoxTrack.Visible = _tracking != null;
            this.buttonChangeFace.Visible = _face != null;
            this.buttonJoystick.Visible = _joystick != null;
            this.buttonTurnTo.Visible = _servo != null;
            this.checkBoxTrackLight.Visible = _trackLight != null;
            this.buttonWeatherCorrection.Visible = _ppmCorrectionParameter != null;
            // The tracking window shows only for non-prism targets, so for any prism target it is
            // hidden. It also needs servo, idle angles and tracking.
            this.buttonTrackingWindow.Visible = _servo != null && _idleAngles != null && _tracking != null && !isPrism;
        }

        /// <summary>
        /// The measurement runs asynchronously. ShowProgressForm then blocks in a modal loop until
        /// CloseProgressForm sets OK from the callback, or the user dismisses the dialog.
        /// </summary>
        private void ButtonMeasureOnClick(object sender, EventArgs e) {
            _instrumentStatus.SetBusy(true);
            Close();
            var settings = new MeasurementSettings(MeasurementType.Distance);
            // Start measurement
            _measurement.BeginMeasure(settings, OnMeasurementCompleted);

            var result = ShowProgressForm("Measurement");
            // Only a user dismissal yields Cancel, because CloseProgressForm always sets OK before
            // closing.
            if (result == DialogResult.Cancel) {
                _instrumentStatus.SetBusy(true);
                _measurement.CancelMeasure();
            }
        }

        /// <summary>
        /// Runs on the callback thread. An invalid measurement is still passed on with its
        /// observations. Any other EndMeasure exception is reported, nothing is passed on, and the
        /// progress form is closed.
        /// </summary>
        private void OnMeasurementCompleted(IAsyncResult asyncResult) {
            // The busy flag is cleared before EndMeasure, so it is reset even when the call
            // throws.
            _instrumentStatus.SetBusy(false);
            IObservationContainer observations;
            try {
                observations = _measurement.EndMeasure(asyncResult);
            }
            catch (InvalidMeasurementException ex) {
                //measurement is invalid but measurement object is still there
                observations = ex.Measurement;
            }
            catch (Exception ex) {
                _errorHandler.HandleError(ex);
                CloseProgressForm();
                return;
            }
            // Create measurement
            var measurement = Measurement.FromObservationContainer(observations);
            // Check if we have to apply correction
            if (_applyCorrection && measurement.HasSlopeDistance) {
                // This is the same correction step as the tracking path. Both read the shared
                // correction fields.
                measurement.SlopeDistance = _correction.ApplyTo(measurement.SlopeDistance);
            }
            
            var args = new MeasurementCompletedEventArgs(measurement);
            OnMeasurementCompleted(args);
            // After the event is raised, tracking status is reported as off.
            _instrumentStatus.SetTracking(false);

            // The progress dialog closes last, so the click handler waiting in ShowProgressForm
            // resumes only after subscribers have run.
            CloseProgressForm();
        }

        private void ButtonSearchOnClick(object sender, EventArgs e) {
            Close();

            // Create search parameter
            var searchParameter = (ISearchParameterRelativeAngles)_search.CreateParameter(SearchParameterType.RelativeAngles);
            // 0.5 is the starting horizontal and vertical search value. The user can edit both in
            // FormSearchParameter before any search starts.
            searchParameter.HorizontalAngle = 0.5;
            searchParameter.VerticalAngle = 0.5;

            // The using block keeps the parameter form alive through the whole search and progress
            // wait. It is disposed only after the progress dialog returns.
            using (var searchForm = new FormSearchParameter(searchParameter)) {
                var result = searchForm.ShowDialog(this);
                if (result == DialogResult.OK) {
                    // The search begins only when the parameter dialog returns OK. Any other
                    // result leaves the instrument untouched.
                    _search.BeginSearch(searchParameter, OnSearchCompleted);
                    result = ShowProgressForm("Search");
                    if (result == DialogResult.Cancel) {
                        _instrumentStatus.SetBusy(true);
                        // On cancel the cancel request is sent asynchronously.
                        // OnCancelSearchCompleted only reports failures of that request.
                        _search.BeginCancelSearch(OnCancelSearchCompleted);
                    }
                }
            }
        }

        /// <summary>
        /// Marshals to the UI thread while this dialog still has a window (after a cancel it has
        /// none), so the busy flag and the progress form are updated there. The finally block runs
        /// even when EndSearch fails, so the progress dialog always closes.
        /// </summary>
        private void OnSearchCompleted(IAsyncResult asyncResult) {
            if (InvokeRequired && IsHandleCreated) {
                Invoke(new AsyncCallback(OnSearchCompleted), asyncResult);
                return;
            }

            try {
                _search.EndSearch(asyncResult);
            } catch (Exception ex) {
                _errorHandler.HandleError(ex);
            }
            finally {
                _instrumentStatus.SetBusy(false);
                CloseProgressForm();
            }
        }

        /// <summary>
        /// This callback does nothing beyond reporting an exception from EndCancelSearch.
        /// </summary>
        private void OnCancelSearchCompleted(IAsyncResult asyncResult)
        {
            try {
                _search.EndCancelSearch(asyncResult);
            } catch (Exception ex) {
                _errorHandler.HandleError(ex);
            }
        }

        /// <summary>
        /// The new Checked state decides the action: checked starts tracking, unchecked stops it.
        /// This handler also runs when code changes Checked, not only on a user click.
        /// </summary>
        private void CheckBoxTrackOnCheckedChanged(object sender, EventArgs e) {
            _instrumentStatus.SetBusy(true);
            Close();
            if (checkBoxTrack.Checked) {
                _tracking.BeginStartTracking(StartTrackingCompleted);
            } else {
                _tracking.BeginStopTracking(StopTrackingCompleted);
            }
        }

        private void StartTrackingCompleted(IAsyncResult ar) {
            // Busy is cleared before EndStartTracking, so a failure cannot leave it set. Tracking
            // status becomes true only when the call succeeds.
            _instrumentStatus.SetBusy(false);
            try {
                _tracking.EndStartTracking(ar);
            }
            catch (Exception ex) {
                _errorHandler.HandleError(ex);
                return;
            }
            _instrumentStatus.SetTracking(true);
        }

        private void StopTrackingCompleted(IAsyncResult ar) {
            // As with start, busy is cleared first. Tracking status becomes false only if stopping
            // succeeded.
            _instrumentStatus.SetBusy(false);
            try {
                _tracking.EndStopTracking(ar);
            }
            catch (Exception ex) {
                _errorHandler.HandleError(ex);
                return;
            }
            _instrumentStatus.SetTracking(false);
        }

        private void ButtonChangeFaceOnClick(object sender, EventArgs e) {
            _instrumentStatus.SetBusy(true);
            Close();
            // Busy is set before the face change starts and cleared in OnChangeFaceCompleted's
            // finally block, whether or not EndChangeFace throws.
            _face.BeginChangeFace(OnChangeFaceCompleted);
        }

        private void OnChangeFaceCompleted(IAsyncResult ar) {
            try {
                _face.EndChangeFace(ar);
            }
            catch (Exception ex) {
                _errorHandler.HandleError(ex);
            }
            finally {
                _instrumentStatus.SetBusy(false);
            }
        }

        private void ButtonJoystickOnClick(object sender, EventArgs e) {
            Close();
            
            // The reused joystick form gets the current joystick interface on every opening, so it
            // follows a sensor changed by a later SetSensor.
            _joystickForm.SetJoystick(_joystick);
            _joystickForm.ShowDialog(this);
        }

        private void ButtonTurnToOnClick(object sender, EventArgs e) {
            Close();
            
            using (var turnToParForm = new FormTurnToParameter(_servo)) {
                var result = turnToParForm.ShowDialog(this);
                // A cancelled parameter dialog returns before busy is set. Busy therefore covers
                // only a turn that was actually started.
                if (result == DialogResult.Cancel) {
                    return;
                }

                // The selected parameter is read before the using block disposes the dialog.
                var turnToPar = turnToParForm.SelectedParameter;

                _instrumentStatus.SetBusy(true);
                _servo.BeginTurnTo(turnToPar, OnTurnToCompleted);
            }
        }

        private void OnTurnToCompleted(IAsyncResult ar) {
            try {
                _servo.EndTurnTo(ar);
            }
            catch (Exception ex) {
                _errorHandler.HandleError(ex);
            }
            finally {
                // The finally block clears busy on both success and failure of EndTurnTo.
                _instrumentStatus.SetBusy(false);
            }
        }

        private void CheckBoxTrackLightOnCheckedChanged(object sender, EventArgs e) {
            _instrumentStatus.SetBusy(true);
            Close();
            // Checked maps to TrackLightState.Full and unchecked to Off. The call runs on the UI
            // thread, with busy set and cleared around it.
            var trackLightState = checkBoxTrackLight.Checked ? TrackLightState.Full : TrackLightState.Off;
            try {
                _trackLight.SetTrackLightState(trackLightState);
            }
            catch (Exception ex) {
                _errorHandler.HandleError(ex);
            }
            finally {
                _instrumentStatus.SetBusy(false);
            }
        }

        private void ButtonWeatherCorrectionOnClick(object sender, EventArgs e) {
            Close();

            _weatherCorrection.SetInterfaces(_temperature, _pressure, _ppmCorrectionParameter);
            // The dialog starts with the current apply flag, and with the pressure and temperature
            // of the last accepted correction if there is one. Reopening it therefore shows the
            // previous values.
            _weatherCorrection.ApplyCorrection = _applyCorrection;
            if (_correction != null) {
                _weatherCorrection.Pressure = _correction.Pressure;
                _weatherCorrection.Temperature = _correction.Temperature;
            }
            var result = _weatherCorrection.ShowDialog(this);
            // Only OK replaces the stored correction and apply flag. Cancel keeps the earlier
            // settings for later measurements and tracking data.
            if (result == DialogResult.OK) {
                _correction = _weatherCorrection.Correction;
                _applyCorrection = _weatherCorrection.ApplyCorrection;
            }
        }

        private void ButtonTrackingWindowOnClick(object sender, EventArgs e) {
            Close();

            // The interfaces are passed again on every opening, so the reused window always gets
            // the current sensor's interfaces.
            _trackingWindowForm.SetInterfaces(_idleAngles, _tracking, _servo, _face);
            _trackingWindowForm.ShowDialog(this);
        }

        private void flowLayoutPanel1_Paint(object sender, PaintEventArgs e)
        {

        }

        private void OnMeasurementCompleted(MeasurementCompletedEventArgs e) {
            // The delegate is copied to a local, so a subscriber removed between the null check
            // and the call cannot cause a null dereference.
            var handler = this.MeasurementCompleted;
            if (handler != null) handler(this, e);
        }

        private void OnTrackingDataIncoming(TrackingDataIncomingEventArgs e) {
            var handler = this.TrackingDataIncoming;
            if (handler != null) handler(this, e);
        }

        /// <summary>
        /// May be called from an instrument callback thread, so it re-invokes itself on the UI
        /// thread while this dialog still has a window. It closes the progress form only if it is
        /// still shown, and marks the result OK so the waiting ShowProgressForm caller does not
        /// take it as a cancel.
        /// </summary>
        private void CloseProgressForm() {
            // Invoke blocks the calling thread until the UI thread has closed the dialog.
            if (InvokeRequired && IsHandleCreated) {
                Invoke(new Action(CloseProgressForm));
            } else if (_progressForm.Visible) {
                // Setting DialogResult before Close makes the pending ShowDialog return OK rather
                // than Cancel.
                _progressForm.DialogResult = DialogResult.OK;
                _progressForm.Close();
            }
        }

        private DialogResult ShowProgressForm(String operation) {
            // The operation name becomes the dialog title, for example "Measurement" or "Search".
            // ShowDialog blocks until the form closes, either through CloseProgressForm (OK) or
            // when the user closes it (Cancel).
            _progressForm.Text = operation;
            return _progressForm.ShowDialog(this);
        }
        #endregion

        #region " Windows Form Designer generated code "
        /// <summary>Required designer variable</summary>
        private System.ComponentModel.IContainer components;
        private FlowLayoutPanel flowLayoutPanel1;
        private Button buttonMeasure;
        private Button buttonSearch;
        private Button buttonChangeFace;
        private Button buttonJoystick;
        private Button buttonTurnTo;
        private CheckBox checkBoxTrack;
        private CheckBox checkBoxTrackLight;
        private Button buttonWeatherCorrection;
        private Button buttonTrackingWindow;

        ///<summary> 
        ///Required method for Designer support - do not modify 
        ///the contents of this method with the code editor.
        ///</summary>
        private void InitializeComponent() {
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.buttonMeasure = new System.Windows.Forms.Button();
            this.buttonSearch = new System.Windows.Forms.Button();
            this.checkBoxTrack = new System.Windows.Forms.CheckBox();
            this.buttonChangeFace = new System.Windows.Forms.Button();
            this.buttonJoystick = new System.Windows.Forms.Button();
            this.buttonTurnTo = new System.Windows.Forms.Button();
            this.checkBoxTrackLight = new System.Windows.Forms.CheckBox();
            this.buttonWeatherCorrection = new System.Windows.Forms.Button();
            this.buttonTrackingWindow = new System.Windows.Forms.Button();
            this.flowLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.AutoScroll = true;
            this.flowLayoutPanel1.Controls.Add(this.buttonMeasure);
            this.flowLayoutPanel1.Controls.Add(this.buttonSearch);
            this.flowLayoutPanel1.Controls.Add(this.checkBoxTrack);
            this.flowLayoutPanel1.Controls.Add(this.buttonChangeFace);
            this.flowLayoutPanel1.Controls.Add(this.buttonJoystick);
            this.flowLayoutPanel1.Controls.Add(this.buttonTurnTo);
            this.flowLayoutPanel1.Controls.Add(this.checkBoxTrackLight);
            this.flowLayoutPanel1.Controls.Add(this.buttonWeatherCorrection);
            this.flowLayoutPanel1.Controls.Add(this.buttonTrackingWindow);
            this.flowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flowLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.flowLayoutPanel1.Size = new System.Drawing.Size(331, 324);
            this.flowLayoutPanel1.TabIndex = 0;
            this.flowLayoutPanel1.Paint += new PaintEventHandler(this.flowLayoutPanel1_Paint);
            // 
            // buttonMeasure
            // 
            this.buttonMeasure.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonMeasure.Image = global::Brimeto.Ssi.NewBrimetoFunctions.Properties.Resources.InstrfuncOrionSTD;
            this.buttonMeasure.Location = new System.Drawing.Point(3, 3);
            this.buttonMeasure.Name = "buttonMeasure";
            this.buttonMeasure.Size = new System.Drawing.Size(100, 100);
            this.buttonMeasure.TabIndex = 0;
            this.buttonMeasure.Text = "Measure";
            this.buttonMeasure.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.buttonMeasure.UseVisualStyleBackColor = true;
            this.buttonMeasure.Click += new System.EventHandler(this.ButtonMeasureOnClick);
            // 
            // buttonSearch
            // 
            this.buttonSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonSearch.Image = global::Brimeto.Ssi.NewBrimetoFunctions.Properties.Resources.InstrFuncOrionSearch;
            this.buttonSearch.Location = new System.Drawing.Point(109, 3);
            this.buttonSearch.Name = "buttonSearch";
            this.buttonSearch.Size = new System.Drawing.Size(100, 100);
            this.buttonSearch.TabIndex = 1;
            this.buttonSearch.Text = "Search";
            this.buttonSearch.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.buttonSearch.UseVisualStyleBackColor = true;
            this.buttonSearch.Click += new System.EventHandler(this.ButtonSearchOnClick);
            // 
            // checkBoxTrack
            // 
            this.checkBoxTrack.Appearance = System.Windows.Forms.Appearance.Button;
            this.checkBoxTrack.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.checkBoxTrack.Image = global::Brimeto.Ssi.NewBrimetoFunctions.Properties.Resources.InstrFuncOrionTRK;
            this.checkBoxTrack.Location = new System.Drawing.Point(215, 3);
            this.checkBoxTrack.Name = "checkBoxTrack";
            this.checkBoxTrack.Size = new System.Drawing.Size(100, 100);
            this.checkBoxTrack.TabIndex = 7;
            this.checkBoxTrack.Text = "Track";
            this.checkBoxTrack.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.checkBoxTrack.CheckedChanged += new System.EventHandler(this.CheckBoxTrackOnCheckedChanged);
            // 
            // buttonChangeFace
            // 
            this.buttonChangeFace.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonChangeFace.Image = global::Brimeto.Ssi.NewBrimetoFunctions.Properties.Resources.InstrFuncOrionChangeFace;
            this.buttonChangeFace.Location = new System.Drawing.Point(3, 109);
            this.buttonChangeFace.Name = "buttonChangeFace";
            this.buttonChangeFace.Size = new System.Drawing.Size(100, 100);
            this.buttonChangeFace.TabIndex = 3;
            this.buttonChangeFace.Text = "Change Face";
            this.buttonChangeFace.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.buttonChangeFace.UseVisualStyleBackColor = true;
            this.buttonChangeFace.Click += new System.EventHandler(this.ButtonChangeFaceOnClick);
            // 
            // buttonJoystick
            // 
            this.buttonJoystick.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonJoystick.Image = global::Brimeto.Ssi.NewBrimetoFunctions.Properties.Resources.InstrFuncJoystick;
            this.buttonJoystick.Location = new System.Drawing.Point(109, 109);
            this.buttonJoystick.Name = "buttonJoystick";
            this.buttonJoystick.Size = new System.Drawing.Size(100, 100);
            this.buttonJoystick.TabIndex = 4;
            this.buttonJoystick.Text = "Joystick";
            this.buttonJoystick.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.buttonJoystick.UseVisualStyleBackColor = true;
            this.buttonJoystick.Click += new System.EventHandler(this.ButtonJoystickOnClick);
            // 
            // buttonTurnTo
            // 
            this.buttonTurnTo.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonTurnTo.Image = global::Brimeto.Ssi.NewBrimetoFunctions.Properties.Resources.InstrFuncOrionTurnTo;
            this.buttonTurnTo.Location = new System.Drawing.Point(215, 109);
            this.buttonTurnTo.Name = "buttonTurnTo";
            this.buttonTurnTo.Size = new System.Drawing.Size(100, 100);
            this.buttonTurnTo.TabIndex = 5;
            this.buttonTurnTo.Text = "Turn To";
            this.buttonTurnTo.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.buttonTurnTo.UseVisualStyleBackColor = true;
            this.buttonTurnTo.Click += new System.EventHandler(this.ButtonTurnToOnClick);
            // 
            // checkBoxTrackLight
            // 
            this.checkBoxTrackLight.Appearance = System.Windows.Forms.Appearance.Button;
            this.checkBoxTrackLight.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.checkBoxTrackLight.Image = global::Brimeto.Ssi.NewBrimetoFunctions.Properties.Resources.InstrFuncOrionTrackLightFull;
            this.checkBoxTrackLight.Location = new System.Drawing.Point(3, 215);
            this.checkBoxTrackLight.Name = "checkBoxTrackLight";
            this.checkBoxTrackLight.Size = new System.Drawing.Size(100, 100);
            this.checkBoxTrackLight.TabIndex = 8;
            this.checkBoxTrackLight.Text = "Track Light";
            this.checkBoxTrackLight.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.checkBoxTrackLight.UseVisualStyleBackColor = true;
            this.checkBoxTrackLight.CheckedChanged += new System.EventHandler(this.CheckBoxTrackLightOnCheckedChanged);
            // 
            // buttonWeatherCorrection
            // 
            this.buttonWeatherCorrection.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonWeatherCorrection.Image = global::Brimeto.Ssi.NewBrimetoFunctions.Properties.Resources.InstrFuncWeatherCorrection;
            this.buttonWeatherCorrection.Location = new System.Drawing.Point(109, 215);
            this.buttonWeatherCorrection.Name = "buttonWeatherCorrection";
            this.buttonWeatherCorrection.Size = new System.Drawing.Size(100, 100);
            this.buttonWeatherCorrection.TabIndex = 9;
            this.buttonWeatherCorrection.Text = "Weather Correction";
            this.buttonWeatherCorrection.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.buttonWeatherCorrection.UseVisualStyleBackColor = true;
            this.buttonWeatherCorrection.Click += new System.EventHandler(this.ButtonWeatherCorrectionOnClick);
            // 
            // buttonTrackingWindow
            // 
            this.buttonTrackingWindow.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonTrackingWindow.Image = global::Brimeto.Ssi.NewBrimetoFunctions.Properties.Resources.InstrFuncOrionTRK;
            this.buttonTrackingWindow.Location = new System.Drawing.Point(215, 215);
            this.buttonTrackingWindow.Name = "buttonTrackingWindow";
            this.buttonTrackingWindow.Size = new System.Drawing.Size(100, 100);
            this.buttonTrackingWindow.TabIndex = 10;
            this.buttonTrackingWindow.Text = "Track Window";
            this.buttonTrackingWindow.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.buttonTrackingWindow.UseVisualStyleBackColor = true;
            this.buttonTrackingWindow.Click += new System.EventHandler(this.ButtonTrackingWindowOnClick);
            // 
            // FormBrimetoFunctions
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(331, 324);
            this.Controls.Add(this.flowLayoutPanel1);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormBrimetoFunctions";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Brimeto Functions";
            this.flowLayoutPanel1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

    }
}
