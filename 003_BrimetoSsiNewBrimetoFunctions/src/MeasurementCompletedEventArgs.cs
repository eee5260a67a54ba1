/*
 * Event arguments that carry one finished Measurement. The tracking variant only subclasses it, so
 * both events share the same payload.
 */
using Brimeto.Ssi.Interfaces.TotalStation.Observations;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    internal class MeasurementCompletedEventArgs : System.EventArgs
    {
        public MeasurementCompletedEventArgs(Measurement measurement) {
            Measurement = measurement;
        }
        public Measurement Measurement { get; private set; }
    }
    internal class TrackingDataIncomingEventArgs : MeasurementCompletedEventArgs
    {
        public TrackingDataIncomingEventArgs(Measurement measurement) :
            base(measurement) { }
    }
}
