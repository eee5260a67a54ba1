/*
 * Reads two settings from the application configuration: a log directory, returned exactly as
 * stored, and a joystick speed that is parsed and falls back to a default.
 */
using System.Configuration;
using System.Globalization;

// ReSharper disable InconsistentNaming

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    internal static class AppConfig
    {
        public static string LogFileDir
        {
            get { return ConfigurationManager.AppSettings["logFileDir"]; }
        }

        public static double TrackingWindowJoystickSpeed
        {
            get
            {
                const double defaultValue = 0.003;

                var strValue = ConfigurationManager.AppSettings["trackingWindowJoystickSpeed"];
                double result;
                // Only digits and a decimal point are allowed, so a missing key, a sign or an
                // exponent all give 0.003.
                var ok = double.TryParse(strValue, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, out result);

                return ok ? result : defaultValue;
            }
        }
    }
}
