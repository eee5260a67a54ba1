using System;
using System.Windows.Forms;
using Brimeto.Ssi.Interfaces;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    /// <summary>
    /// Takes the temperature and pressure for the atmospheric correction, starting from the
    /// instrument's own readings where it has those sensors. After OK, Correction holds the ppm
    /// that the instrument computes for them.
    /// </summary>
    internal class FormWeatherCorrection : FormOkCancel
    {
        private readonly IErrorHandler _errorHandler;
        private readonly NumericUpDown _temperature;
        private readonly NumericUpDown _pressure;
        private readonly CheckBox _applyCorrection;
        private ISsiPpmCorrectionParameter _ppmCorrectionParameter;

        public FormWeatherCorrection(IErrorHandler errorHandler) : base("Weather Correction")
        {
            _errorHandler = errorHandler;
            _temperature = AddNumber("Temperature (°C)", 1, -50, 60);
            _temperature.Value = 20;
            _pressure = AddNumber("Pressure (hPa)", 1, 500, 1100);
            _pressure.Value = 1013.2m;
            _applyCorrection = AddField("Apply correction", new CheckBox());
            AddButtons();
        }

        public double Temperature
        {
            get { return (double)_temperature.Value; }
            set { _temperature.Value = (decimal)value; }
        }

        public double Pressure
        {
            get { return (double)_pressure.Value; }
            set { _pressure.Value = (decimal)value; }
        }

        public bool ApplyCorrection
        {
            get { return _applyCorrection.Checked; }
            set { _applyCorrection.Checked = value; }
        }

        public PpmCorrection Correction { get; private set; }

        /// <summary>
        /// Any of the interfaces may be null when the instrument lacks it.
        /// </summary>
        public void SetInterfaces(ISsiTemperature temperature, ISsiPressure pressure, ISsiPpmCorrectionParameter ppmCorrectionParameter)
        {
            _ppmCorrectionParameter = ppmCorrectionParameter;
            try
            {
                if (temperature != null)
                {
                    Temperature = temperature.GetTemperature();
                }
                if (pressure != null)
                {
                    Pressure = pressure.GetPressure();
                }
            }
            catch (Exception e)
            {
                _errorHandler.HandleError(e);
            }
        }

        protected override void Apply()
        {
            Correction = new PpmCorrection(Temperature, Pressure, _ppmCorrectionParameter.CalculatePpm(Temperature, Pressure));
        }
    }

    /// <summary>
    /// An atmospheric correction in parts per million of the distance.
    /// </summary>
    internal class PpmCorrection
    {
        public PpmCorrection(double temperature, double pressure, double ppm)
        {
            Temperature = temperature;
            Pressure = pressure;
            Ppm = ppm;
        }

        public double Temperature { get; private set; }
        public double Pressure { get; private set; }
        public double Ppm { get; private set; }

        public double ApplyTo(double slopeDistance)
        {
            return slopeDistance * (1 + Ppm / 1000000);
        }
    }
}
