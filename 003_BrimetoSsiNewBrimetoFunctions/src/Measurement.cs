/*
 * Holds one instrument observation as optional angles, an optional slope distance, or both, with
 * flags that record which parts are present. It can be built from an observation container and
 * turned into a display string. A value whose flag is false is left at 0 and should not be read.
 */
using Brimeto.Ssi.Components.Core.Formats;
using Brimeto.Ssi.Interfaces.TotalStation.Observations;
// ReSharper disable InconsistentNaming

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    internal class Measurement
    {
        /// <summary>
        /// Distance only, so HasAngles stays false and both angles stay 0.
        /// </summary>
        public Measurement(double slopeDistance)
        {
            HasSlopeDistance = true;
            SlopeDistance = slopeDistance;
        }

        /// <summary>
        /// Angles only, so HasSlopeDistance stays false and SlopeDistance stays 0.
        /// </summary>
        public Measurement(double horizontalAngle, double verticalAngle)
        {
            HasAngles = true;
            HorizontalAngle = horizontalAngle;
            VerticalAngle = verticalAngle;
        }

        public Measurement(double slopeDistance, double horizontalAngle, double verticalAngle)
        {
            HasSlopeDistance = true;
            SlopeDistance = slopeDistance;
            HasAngles = true;
            HorizontalAngle = horizontalAngle;
            VerticalAngle = verticalAngle;
        }

        public bool HasAngles { get; set; }
        public double HorizontalAngle { get; set; }
        public double VerticalAngle { get; set; }

        public bool HasSlopeDistance { get; set; }
        public double SlopeDistance { get; set; }

        /// <summary>
        /// The constructor is chosen by which observations the container holds: both, angles only,
        /// or distance only. The result is null when neither is present, so callers must check for
        /// it.
        /// </summary>
        public static Measurement FromObservationContainer(IObservationContainer measurement)
        {
            var angles = measurement.GetObservation<IAngleObservation>();
            var slopeDistance = measurement.GetObservation<IDistanceObservation>();

            if (angles != null && slopeDistance != null)
            {
                return new Measurement(slopeDistance.SlopeDistance, angles.Angles.HorizontalAngle, angles.Angles.VerticalAngle);
            }
            if (angles != null)
            {
                return new Measurement(angles.Angles.HorizontalAngle, angles.Angles.VerticalAngle);
            }
            if (slopeDistance != null)
            {
                return new Measurement(slopeDistance.SlopeDistance);
            }

            return null;
        }

        /// <summary>
        /// With both parts the text reads "HA: …, VA: …, SD: …". With only one part there is no
        /// separator, and with neither the result is an empty string.
        /// </summary>
        public override string ToString()
        {
            var result = string.Empty;

            if (HasAngles)
            {
                result +=
                    string.Format("HA: {0}, VA: {1}", Units.Angles.Format(HorizontalAngle),
                                  Units.Angles.Format(VerticalAngle));
            }
            // The separator is added only when both parts are present, so a single part never ends
            // up with a stray comma.
            if (HasAngles && HasSlopeDistance)
            {
                result += ", ";
            }
            if (HasSlopeDistance)
            {
                result += string.Format("SD: {0}", Units.Distances.Format(SlopeDistance));
            }

            return result;
        }
    }
}
