/*
 * A dialog that captures two corner angles from the instrument, then turns the servo through a
 * list of angles computed between those corners while tracking is on. Each capture button first
 * makes sure the instrument is on the first face, then reads its idle angles. Start queues DoStart
 * on a thread-pool thread. DoStart begins tracking, turns to each angle in order, reports progress
 * and ends through EndTrkWnd. The UI thread and the worker share _running and _cancel, and the
 * worker reaches the controls only through UpdateButtons and UpdateProgress, which marshal to the
 * UI thread. SetInterfaces must be called before any button is used, because every handler
 * dereferences those interfaces.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using Brimeto.Ssi.Components.Core.Formats;
using Brimeto.Ssi.Interfaces.Servo;
using Brimeto.Ssi.Interfaces.TotalStation;
using Brimeto.Ssi.Interfaces.TotalStation.Observations;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    public class FormTrackingWindow : Form
    {
        #region Private Members

        private IContainer components = null;
        private readonly IErrorHandler _errorHandler;
        private readonly ILogWriter _logWriter;
        private ISsiIdleAngles _idleAngles;
        private ISsiTracking _tracking;
        private ISsiFace _changeFace;
        private ISsiServo _servo;
        private SphericalAngles _upperLeft;
        private SphericalAngles _lowerRight;
        /// <summary>
        /// Set on the UI thread when a run is queued and cleared by EndTrkWnd on the worker. While
        /// it is set, closing is blocked and the capture buttons are disabled.
        /// </summary>
        private bool _running;
        /// <summary>
        /// Set by a Cancel click and read by the worker only before the first turn and between
        /// turns, so a turn already in progress completes before the run stops.
        /// </summary>
        private bool _cancel;
        private Button buttonCaptureLowerRight;
        private TextBox textBoxUpperLeftHA;
        private GroupBox groupBox2;
        private GroupBox groupBox3;
        private Button buttonCaptureUpperLeft;
        private TextBox textBoxUpperLeftVA;
        private Label label3;
        private Label label4;
        private TextBox textBoxLowerRightVA;
        private TextBox textBoxLowerRightHA;
        private Label label5;
        private Label label6;
        private Button buttonStartStop;
        private ProgressBar progressBar;

        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.buttonCaptureLowerRight = new System.Windows.Forms.Button();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.textBoxUpperLeftVA = new System.Windows.Forms.TextBox();
            this.buttonCaptureUpperLeft = new System.Windows.Forms.Button();
            this.textBoxUpperLeftHA = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.textBoxLowerRightVA = new System.Windows.Forms.TextBox();
            this.textBoxLowerRightHA = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.buttonStartStop = new System.Windows.Forms.Button();
            this.progressBar = new System.Windows.Forms.ProgressBar();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.SuspendLayout();
            // 
            // buttonCaptureLowerRight
            // 
            this.buttonCaptureLowerRight.Location = new System.Drawing.Point(281, 17);
            this.buttonCaptureLowerRight.Name = "buttonCaptureLowerRight";
            this.buttonCaptureLowerRight.Size = new System.Drawing.Size(75, 23);
            this.buttonCaptureLowerRight.TabIndex = 2;
            this.buttonCaptureLowerRight.Text = "Capture";
            this.buttonCaptureLowerRight.UseVisualStyleBackColor = true;
            this.buttonCaptureLowerRight.Click += new System.EventHandler(this.ButtonCaptureLowerRightOnClick);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.textBoxUpperLeftVA);
            this.groupBox2.Controls.Add(this.buttonCaptureUpperLeft);
            this.groupBox2.Controls.Add(this.textBoxUpperLeftHA);
            this.groupBox2.Controls.Add(this.label3);
            this.groupBox2.Controls.Add(this.label4);
            this.groupBox2.Location = new System.Drawing.Point(12, 12);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(366, 51);
            this.groupBox2.TabIndex = 1;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Upper Left Angles";
            // 
            // textBoxUpperLeftVA
            // 
            this.textBoxUpperLeftVA.Location = new System.Drawing.Point(175, 19);
            this.textBoxUpperLeftVA.Name = "textBoxUpperLeftVA";
            this.textBoxUpperLeftVA.ReadOnly = true;
            this.textBoxUpperLeftVA.Size = new System.Drawing.Size(100, 20);
            this.textBoxUpperLeftVA.TabIndex = 7;
            // 
            // buttonCaptureUpperLeft
            // 
            this.buttonCaptureUpperLeft.Location = new System.Drawing.Point(281, 17);
            this.buttonCaptureUpperLeft.Name = "buttonCaptureUpperLeft";
            this.buttonCaptureUpperLeft.Size = new System.Drawing.Size(75, 23);
            this.buttonCaptureUpperLeft.TabIndex = 3;
            this.buttonCaptureUpperLeft.Text = "Capture";
            this.buttonCaptureUpperLeft.UseVisualStyleBackColor = true;
            this.buttonCaptureUpperLeft.Click += new System.EventHandler(this.ButtonCaptureUpperLeftOnClick);
            // 
            // textBoxUpperLeftHA
            // 
            this.textBoxUpperLeftHA.Location = new System.Drawing.Point(39, 19);
            this.textBoxUpperLeftHA.Name = "textBoxUpperLeftHA";
            this.textBoxUpperLeftHA.ReadOnly = true;
            this.textBoxUpperLeftHA.Size = new System.Drawing.Size(100, 20);
            this.textBoxUpperLeftHA.TabIndex = 6;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(145, 22);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(24, 13);
            this.label3.TabIndex = 5;
            this.label3.Text = "VA:";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(8, 22);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(25, 13);
            this.label4.TabIndex = 4;
            this.label4.Text = "HA:";
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.textBoxLowerRightVA);
            this.groupBox3.Controls.Add(this.buttonCaptureLowerRight);
            this.groupBox3.Controls.Add(this.textBoxLowerRightHA);
            this.groupBox3.Controls.Add(this.label5);
            this.groupBox3.Controls.Add(this.label6);
            this.groupBox3.Location = new System.Drawing.Point(12, 69);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(366, 50);
            this.groupBox3.TabIndex = 1;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Lower Right Angles";
            // 
            // textBoxLowerRightVA
            // 
            this.textBoxLowerRightVA.Location = new System.Drawing.Point(175, 19);
            this.textBoxLowerRightVA.Name = "textBoxLowerRightVA";
            this.textBoxLowerRightVA.ReadOnly = true;
            this.textBoxLowerRightVA.Size = new System.Drawing.Size(100, 20);
            this.textBoxLowerRightVA.TabIndex = 11;
            // 
            // textBoxLowerRightHA
            // 
            this.textBoxLowerRightHA.Location = new System.Drawing.Point(39, 19);
            this.textBoxLowerRightHA.Name = "textBoxLowerRightHA";
            this.textBoxLowerRightHA.ReadOnly = true;
            this.textBoxLowerRightHA.Size = new System.Drawing.Size(100, 20);
            this.textBoxLowerRightHA.TabIndex = 10;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(145, 22);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(24, 13);
            this.label5.TabIndex = 9;
            this.label5.Text = "VA:";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(8, 22);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(25, 13);
            this.label6.TabIndex = 8;
            this.label6.Text = "HA:";
            // 
            // buttonStartStop
            // 
            this.buttonStartStop.Location = new System.Drawing.Point(293, 136);
            this.buttonStartStop.Name = "buttonStartStop";
            this.buttonStartStop.Size = new System.Drawing.Size(75, 23);
            this.buttonStartStop.TabIndex = 2;
            this.buttonStartStop.Text = "Start";
            this.buttonStartStop.UseVisualStyleBackColor = true;
            this.buttonStartStop.Click += new System.EventHandler(this.ButtonStartStopOnClick);
            // 
            // progressBar
            // 
            this.progressBar.Location = new System.Drawing.Point(12, 136);
            this.progressBar.Name = "progressBar";
            this.progressBar.Size = new System.Drawing.Size(275, 23);
            this.progressBar.TabIndex = 3;
            // 
            // FormTrackingWindow
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(393, 178);
            this.Controls.Add(this.progressBar);
            this.Controls.Add(this.buttonStartStop);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox3);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormTrackingWindow";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Text = "Tracking Window";
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// Only the handlers are stored here. The instrument interfaces arrive later through
        /// SetInterfaces.
        /// </summary>
        public FormTrackingWindow(IErrorHandler errorHandler, ILogWriter logWriter)
        {
            _errorHandler = errorHandler;
            _logWriter = logWriter;

            InitializeComponent();
        }

        public void SetInterfaces(ISsiIdleAngles idleAngles, ISsiTracking tracking, ISsiServo servo, ISsiFace changeFace)
        {
            _idleAngles = idleAngles;
            _tracking = tracking;
            _servo = servo;
            _changeFace = changeFace;
        }

        /// <summary>
        /// The close is refused while a run is active, so the user has to cancel and wait until the
        /// worker reaches EndTrkWnd.
        /// </summary>
        protected override void OnClosing(CancelEventArgs e)
        {
            base.OnClosing(e);

            if (_running)
            {
                e.Cancel = true;
            }
        }

        #region Button handlers

        /// <summary>
        /// Both corners are read on the first face. If GetIdleAngles throws, the earlier corner and
        /// its text boxes stay as they were and the error goes to the handler.
        /// </summary>
        private void ButtonCaptureUpperLeftOnClick(object sender, EventArgs e)
        {
            try
            {
                EnsureFirstFace();
                _upperLeft = _idleAngles.GetIdleAngles();
                textBoxUpperLeftHA.Text = Units.Angles.Format(_upperLeft.HorizontalAngle);
                textBoxUpperLeftVA.Text = Units.Angles.Format(_upperLeft.VerticalAngle);
            }
            catch (Exception exception)
            {
                _errorHandler.HandleError(exception);
            }
        }

        private void ButtonCaptureLowerRightOnClick(object sender, EventArgs e)
        {
            try
            {
                EnsureFirstFace();
                _lowerRight = _idleAngles.GetIdleAngles();
                textBoxLowerRightHA.Text = Units.Angles.Format(_lowerRight.HorizontalAngle);
                textBoxLowerRightVA.Text = Units.Angles.Format(_lowerRight.VerticalAngle);
            }
            catch (Exception exception)
            {
                _errorHandler.HandleError(exception);
            }
        }

        /// <summary>
        /// Acts as a toggle. Clicking while running only requests cancellation, and UpdateButtons
        /// then disables the button so the request cannot be repeated.
        /// </summary>
        private void ButtonStartStopOnClick(object sender, EventArgs e)
        {
            if (_running)
            {
                _cancel = true;
            }
            else
            {
                _cancel = false;
                ThreadPool.QueueUserWorkItem(s =>
                {
                    // A failure on the worker is reported and ends the run; unhandled, it would end
                    // the program.
                    try
                    {
                        DoStart();
                    }
                    catch (Exception exception)
                    {
                        _errorHandler.HandleError(exception);
                        EndTrkWnd();
                    }
                });
                // Set on the UI thread so that UpdateButtons below shows Cancel and disables the
                // capture buttons.
                _running = true;
            }
            UpdateButtons();
        }

        #endregion

        #region Tracking window functions

        /// <summary>
        /// Runs on the thread-pool worker. Tracking starts before the angles are computed, so every
        /// exit path must reach EndTrkWnd to stop it.
        /// </summary>
        private void DoStart()
        {
            BeginTrkWnd();

            if (CheckCancel()) return;

            var angles = GetAngles(_upperLeft, _lowerRight);

            var max = angles.Count;
            UpdateProgress(max, 0);

            for (var i = 0; i < max; i++)
            {
                var angle = angles[i];
                // Only the first turn, to the starting angle, is flagged this way.
                var noVariableSpeed = i == 0;
                TurnTo(angle, noVariableSpeed);

                if (CheckCancel()) return;

                // Reports i + 1, so the bar is full after the last turn. For example, with 40
                // angles the value runs from 1 to 40.
                UpdateProgress(max, i + 1);
            }

            EndTrkWnd();
        }

        private void BeginTrkWnd()
        {
            _logWriter.Write("Begin TRK WND");
            
            EnsureFirstFace();
            StartTracking();
        }

        /// <summary>
        /// Shared by the normal end, the cancel path and the worker's exception handler. It stops
        /// tracking, clears both flags, re-enables the buttons and resets the bar to 0 of 0.
        /// </summary>
        private void EndTrkWnd()
        {
            StopTracking();

            _running = false;
            _cancel = false;

            UpdateButtons();
            UpdateProgress(0, 0);

            _logWriter.Write("End TRK WND");
        }

        /// <summary>
        /// When this returns true it has already ended the run, so callers return at once and do
        /// not call EndTrkWnd again.
        /// </summary>
        private bool CheckCancel()
        {
            if (_cancel)
            {
                EndTrkWnd();
                return true;
            }
            return false;
        }

        private List<SphericalAngles> GetAngles(SphericalAngles upperLeft, SphericalAngles lowerRight)
        {
            // A fixed spacing passed to TrackingWindow.CalculateAngles, in whatever angle units
            // SphericalAngles uses.
            const double angleStep = 0.015d;
            return TrackingWindow.CalculateAngles(upperLeft, lowerRight, angleStep);
        }

        private void TurnTo(SphericalAngles angles, bool noVariableSpeed)
        {
            // The factory is asked for an angle parameter. If it returns another type, the cast
            // throws InvalidCastException.
            var param = (ITurnToParameterAngle)_servo.CreateTurnToParameter(TurnToParameterType.Angle);
            param.Angles = angles;
            _servo.TurnTo(param);
        }

        private void TurnTo(SphericalAngles angles)
        {
            TurnTo(angles, noVariableSpeed: false);
        }

        private void StartTracking()
        {
            _tracking.StartTracking();
        }

        private void StopTracking()
        {
            _tracking.StopTracking();
        }

        /// <summary>
        /// Changes face only when the instrument is not already on the first face. Both captures
        /// and the start of a run rely on it.
        /// </summary>
        private void EnsureFirstFace()
        {
            if (!IsFirstFace())
            {
                ChangeFace();
            }
        }

        private bool IsFirstFace()
        {
            return _changeFace.GetFace() == InstrumentFace.FirstFace;
        }

        private void ChangeFace()
        {
            _changeFace.ChangeFace();
        }
        #endregion

        #region UI functions

        /// <summary>
        /// Invoke blocks the worker until the UI thread has run this. All buttons are enabled first
        /// and then narrowed by state: running disables the captures, and a pending cancel also
        /// disables Start/Cancel.
        /// </summary>
        private void UpdateButtons()
        {
            if (InvokeRequired)
            {
                Invoke(new Action(UpdateButtons));
                return;
            }

            buttonStartStop.Enabled = true;
            buttonCaptureLowerRight.Enabled = true;
            buttonCaptureUpperLeft.Enabled = true;

            if (_running)
            {
                buttonCaptureLowerRight.Enabled = false;
                buttonCaptureUpperLeft.Enabled = false;

                buttonStartStop.Text = "Cancel";

                if (_cancel)
                {
                    buttonStartStop.Enabled = false;
                }
            }
            else
            {
                buttonStartStop.Text = "Start";
            }
        }

        /// <summary>
        /// Maximum is set before Value because the ProgressBar rejects a Value above Maximum.
        /// Setting Maximum also lowers a larger current Value, which is what makes the reset to (0,
        /// 0) work.
        /// </summary>
        private void UpdateProgress(int max, int current)
        {
            if (InvokeRequired)
            {
                Invoke(new Action<int, int>(UpdateProgress), max, current);
                return;
            }

            progressBar.Maximum = max;
            progressBar.Value = current;
        }

        #endregion

    }
}
