using System;
using System.Windows.Forms;
using Brimeto.Ssi.Interfaces.Servo;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    /// <summary>
    /// Takes the direction to turn to. After OK, SelectedParameter is the servo's angle parameter
    /// for it.
    /// </summary>
    internal class FormTurnToParameter : FormOkCancel
    {
        private readonly ISsiServo _servo;
        private readonly NumericUpDown _horizontalAngle;
        private readonly NumericUpDown _verticalAngle;

        public FormTurnToParameter(ISsiServo servo) : base("Turn To")
        {
            _servo = servo;
            _horizontalAngle = AddAngle("Horizontal angle (°)", 0);
            _verticalAngle = AddAngle("Vertical angle (°)", Math.PI / 2);
            AddButtons();
        }

        public ITurnToParameter SelectedParameter { get; private set; }

        protected override void Apply()
        {
            var parameter = (ITurnToParameterAngle)_servo.CreateTurnToParameter(TurnToParameterType.Angle);
            parameter.Angles = new SphericalAngles(Radians(_horizontalAngle), Radians(_verticalAngle));
            SelectedParameter = parameter;
        }
    }
}
