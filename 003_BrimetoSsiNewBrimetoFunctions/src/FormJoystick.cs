/*
 * Drives a joystick with eight direction buttons. Pressing a button creates a turn from its Tag
 * text, queues it and sends it as a start, and a change of mouse capture can queue a stop marker
 * that sends a stop. SetJoystick must run before any press, because every handler uses the
 * joystick it stores. The speed slider only takes effect when the first supported turn type
 * produces a variable-speed turn, and joystick exceptions go to the error handler given to the
 * constructor.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Brimeto.Ssi.NewBrimetoFunctions;
using Brimeto.Ssi.Interfaces.Joystick;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    internal class FormJoystick : Form
    {

        /// <summary>
        /// Each handler enqueues one turn and drains it at once, so the queue is empty again when
        /// the handler returns.
        /// </summary>
        private readonly Queue<IJoystickTurn> _turnQueue = new Queue<IJoystickTurn>();
        private readonly IErrorHandler _errorHandler;
        private ISsiJoystick _joystick;
        /// <summary>
        /// Set once in SetJoystick by probing a single turn, and it also decides whether the speed
        /// slider is enabled.
        /// </summary>
        private bool _supportsSpeed;
        private TrackBar trackBarSpeed;

        public FormJoystick(IErrorHandler errorHandler)
        {
            _errorHandler = errorHandler;
            InitializeComponent();
        }
        public void SetJoystick(ISsiJoystick joystick)
        {
            _joystick = joystick;

            //Find out of we have the variable speed joystick.
            var firstTurnType = _joystick.ListSupportedTurnTypes().First();
            var turn = _joystick.CreateTurn(firstTurnType);
            _supportsSpeed = turn is IJoystickTurnVariableSpeed;

            //Set the speed-slider enable/disable
            trackBarSpeed.Enabled = _supportsSpeed;
        }
        
        //Handle joystick button press cancel. Message got lost..
        private void ButtonOnMouseCaptureChanged(object sender, EventArgs e)
        {
            // Reads the form's own Capture property, so a stop is sent whenever the form does not
            // hold the mouse capture.
            if (!Capture)
            {
                //Stop if the something else than the button has captured the mouse
                _turnQueue.Enqueue(new JoystickTurnStop());
                HandleNextTurn();
                return;
            }
        }

        //Handle joystick button press
        private void ButtonOnMouseDown(object sender, MouseEventArgs e)
        {
            var button = (Button) sender;
            var direction = (string) button.Tag;

            var turn = GetTurn(direction);
            _turnQueue.Enqueue(turn);
            HandleNextTurn();
        }
        private void HandleNextTurn()
        {
            //Handle the next turn in the queue.
            if (_turnQueue.Count > 0)
            {
                var turn = _turnQueue.Dequeue();
                HandleTurn(turn);
            }
        }
        //Handle the actual turn. Start the turn, or stop if it is a stop turn.
        private void HandleTurn(IJoystickTurn turn)
        {
            try
            {
                if (turn is JoystickTurnStop)
                {
                    //Send Stop Joystick message;
                    _joystick.StopJoystick();
                }
                else
                {
                    //Send Start Joystick message
                    _joystick.StartJoystick(turn);

                }
            }
            catch (Exception e)
            {
                // The exception is reported and not rethrown, so the queue is still drained
                // afterwards.
                _errorHandler.HandleError(e);
            }
            HandleNextTurn();
        }

        private IJoystickTurn GetTurn(string turnName)
        {
            //Create the correct joystick turn based on the text in the turn.
            var type = _joystick.ListSupportedTurnTypes().FirstOrDefault(turnType => turnType.ToString() == turnName);
            var turn = _joystick.CreateTurn(type);
            
            //If the turn supports variable speed, set speed based on the speed scroll-bar.
            if (_supportsSpeed && turn is IJoystickTurnVariableSpeed)
            {
                var speed = GetSpeed();
                ((IJoystickTurnVariableSpeed)turn).Speed = speed;
            }

            return turn;
        }

        private int GetSpeed()
        {
            // The slider runs from its default minimum of 0 up to a maximum of 5, so speed is 0 to
            // 100 in steps of 20. For example, the initial value 3 gives 60.
            return trackBarSpeed.Value * 20;
        }

        private Button buttonUp;
        private Button buttonUpRight;
        private Button buttonRight;
        private Button buttonDownRight;
        private Button buttonDown;
        private Button buttonDownLeft;
        private Button buttonLeft;
        private Button buttonUpLeft;
        private Button btnClose;
        private IContainer components;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// A marker turn that HandleTurn recognises by its type, calling StopJoystick instead of
        /// StartJoystick. Its Type is just the enum default.
        /// </summary>
        private class JoystickTurnStop : IJoystickTurn
        {
            public JoystickTurnType Type { get { return default(JoystickTurnType); } }
        }

        private void InitializeComponent()
        {
            this.buttonUp = new System.Windows.Forms.Button();
            this.buttonUpRight = new System.Windows.Forms.Button();
            this.buttonRight = new System.Windows.Forms.Button();
            this.buttonDownRight = new System.Windows.Forms.Button();
            this.buttonDown = new System.Windows.Forms.Button();
            this.buttonDownLeft = new System.Windows.Forms.Button();
            this.buttonLeft = new System.Windows.Forms.Button();
            this.buttonUpLeft = new System.Windows.Forms.Button();
            this.trackBarSpeed = new System.Windows.Forms.TrackBar();
            this.btnClose = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.trackBarSpeed)).BeginInit();
            this.SuspendLayout();
            // 
            // buttonUp
            // 
            this.buttonUp.Location = new System.Drawing.Point(78, 12);
            this.buttonUp.Name = "buttonUp";
            this.buttonUp.Size = new System.Drawing.Size(60, 60);
            this.buttonUp.TabIndex = 0;
            this.buttonUp.Tag = "Up";
            this.buttonUp.Text = "^";
            this.buttonUp.UseVisualStyleBackColor = true;
            this.buttonUp.MouseCaptureChanged += new System.EventHandler(this.ButtonOnMouseCaptureChanged);
            this.buttonUp.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ButtonOnMouseDown);
            // 
            // buttonUpRight
            // 
            this.buttonUpRight.Location = new System.Drawing.Point(144, 12);
            this.buttonUpRight.Name = "buttonUpRight";
            this.buttonUpRight.Size = new System.Drawing.Size(60, 60);
            this.buttonUpRight.TabIndex = 1;
            this.buttonUpRight.Tag = "UpRight";
            this.buttonUpRight.Text = "/";
            this.buttonUpRight.UseVisualStyleBackColor = true;
            this.buttonUpRight.MouseCaptureChanged += new System.EventHandler(this.ButtonOnMouseCaptureChanged);
            this.buttonUpRight.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ButtonOnMouseDown);
            // 
            // buttonRight
            // 
            this.buttonRight.Location = new System.Drawing.Point(144, 78);
            this.buttonRight.Name = "buttonRight";
            this.buttonRight.Size = new System.Drawing.Size(60, 60);
            this.buttonRight.TabIndex = 2;
            this.buttonRight.Tag = "Right";
            this.buttonRight.Text = ">";
            this.buttonRight.UseVisualStyleBackColor = true;
            this.buttonRight.MouseCaptureChanged += new System.EventHandler(this.ButtonOnMouseCaptureChanged);
            this.buttonRight.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ButtonOnMouseDown);
            // 
            // buttonDownRight
            // 
            this.buttonDownRight.Location = new System.Drawing.Point(144, 144);
            this.buttonDownRight.Name = "buttonDownRight";
            this.buttonDownRight.Size = new System.Drawing.Size(60, 60);
            this.buttonDownRight.TabIndex = 3;
            this.buttonDownRight.Tag = "DownRight";
            this.buttonDownRight.Text = "\\";
            this.buttonDownRight.UseVisualStyleBackColor = true;
            this.buttonDownRight.MouseCaptureChanged += new System.EventHandler(this.ButtonOnMouseCaptureChanged);
            this.buttonDownRight.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ButtonOnMouseDown);
            // 
            // buttonDown
            // 
            this.buttonDown.Location = new System.Drawing.Point(78, 144);
            this.buttonDown.Name = "buttonDown";
            this.buttonDown.Size = new System.Drawing.Size(60, 60);
            this.buttonDown.TabIndex = 4;
            this.buttonDown.Tag = "Down";
            this.buttonDown.Text = "v";
            this.buttonDown.UseVisualStyleBackColor = true;
            this.buttonDown.MouseCaptureChanged += new System.EventHandler(this.ButtonOnMouseCaptureChanged);
            this.buttonDown.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ButtonOnMouseDown);
            // 
            // buttonDownLeft
            // 
            this.buttonDownLeft.Location = new System.Drawing.Point(12, 144);
            this.buttonDownLeft.Name = "buttonDownLeft";
            this.buttonDownLeft.Size = new System.Drawing.Size(60, 60);
            this.buttonDownLeft.TabIndex = 5;
            this.buttonDownLeft.Tag = "DownLeft";
            this.buttonDownLeft.Text = "/";
            this.buttonDownLeft.UseVisualStyleBackColor = true;
            this.buttonDownLeft.MouseCaptureChanged += new System.EventHandler(this.ButtonOnMouseCaptureChanged);
            this.buttonDownLeft.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ButtonOnMouseDown);
            // 
            // buttonLeft
            // 
            this.buttonLeft.Location = new System.Drawing.Point(12, 78);
            this.buttonLeft.Name = "buttonLeft";
            this.buttonLeft.Size = new System.Drawing.Size(60, 60);
            this.buttonLeft.TabIndex = 6;
            this.buttonLeft.Tag = "Left";
            this.buttonLeft.Text = "<";
            this.buttonLeft.UseVisualStyleBackColor = true;
            this.buttonLeft.MouseCaptureChanged += new System.EventHandler(this.ButtonOnMouseCaptureChanged);
            this.buttonLeft.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ButtonOnMouseDown);
            // 
            // buttonUpLeft
            // 
            this.buttonUpLeft.Location = new System.Drawing.Point(12, 12);
            this.buttonUpLeft.Name = "buttonUpLeft";
            this.buttonUpLeft.Size = new System.Drawing.Size(60, 60);
            this.buttonUpLeft.TabIndex = 7;
            this.buttonUpLeft.Tag = "UpLeft";
            this.buttonUpLeft.Text = "\\";
            this.buttonUpLeft.UseVisualStyleBackColor = true;
            this.buttonUpLeft.MouseCaptureChanged += new System.EventHandler(this.ButtonOnMouseCaptureChanged);
            this.buttonUpLeft.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ButtonOnMouseDown);
            // 
            // trackBarSpeed
            // 
            this.trackBarSpeed.Location = new System.Drawing.Point(12, 210);
            this.trackBarSpeed.Maximum = 5;
            this.trackBarSpeed.Name = "trackBarSpeed";
            this.trackBarSpeed.Size = new System.Drawing.Size(192, 45);
            this.trackBarSpeed.TabIndex = 9;
            this.trackBarSpeed.Value = 3;
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(12, 250);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(192, 36);
            this.btnClose.TabIndex = 10;
            this.btnClose.Tag = "";
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // FormJoystick
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(217, 304);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.trackBarSpeed);
            this.Controls.Add(this.buttonUpLeft);
            this.Controls.Add(this.buttonLeft);
            this.Controls.Add(this.buttonDownLeft);
            this.Controls.Add(this.buttonDown);
            this.Controls.Add(this.buttonDownRight);
            this.Controls.Add(this.buttonRight);
            this.Controls.Add(this.buttonUpRight);
            this.Controls.Add(this.buttonUp);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormJoystick";
            this.Text = "Joystick";
            ((System.ComponentModel.ISupportInitialize)(this.trackBarSpeed)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
