// Stand-in for the SPS GNSS receiver's SSI driver (a device and its vendor driver, not to be had here):
// a simulated receiver with only what part 003 asks of it. It connects to nothing.
using System;
using System.Threading.Tasks;
using System.Windows.Forms;
using Brimeto.Ssi.Connection;
using Brimeto.Ssi.Core;
using Brimeto.Ssi.DriverManagement;
using Brimeto.Ssi.Interfaces;
using Brimeto.Ssi.Interfaces.Gnss.Positioning;
using Brimeto.Ssi.Interfaces.Gnss.Rtk;
using Brimeto.Ssi.Interfaces.TotalStation;
using Brimeto.Ssi.Interfaces.TotalStation.Observations;

namespace Brimeto.Ssi.Driver.SPSGNSS
{
    public class SpsGnssDriver : IDriver
    {
        public ISensor CreateSensor()
        {
            return new SimulatedReceiver();
        }
    }

    /// <summary>
    /// Once positioning starts, sends an epoch of what it holds every second, on the thread that
    /// started it. With no Position the epoch has no coordinate, as when the receiver has no fix.
    /// </summary>
    public class SimulatedReceiver : ISensor, ISsiPositioning, ISsiRtkSurvey
    {
        private readonly Timer _epochTimer = new Timer { Interval = 1000 };

        public SimulatedReceiver()
        {
            SolutionType = SolutionType.Autonomous;
            Satellites = 9;
            Hdop = 1.2;
            HorizontalPrecision = 2.5;
            _epochTimer.Tick += (sender, e) => SendEpoch();
        }

        public event EventHandler<ConnectionStateChangedEventArgs> ConnectionStateChanged;
        public event EventHandler<PositioningObservationEventArgs> NewPositioningObservations;

        /// <summary>
        /// Latitude and longitude in radians, height in metres.
        /// </summary>
        public GeodeticCoordinates? Position { get; set; }
        public SolutionType SolutionType { get; set; }
        public int Satellites { get; set; }
        public double Hdop { get; set; }
        public double HorizontalPrecision { get; set; }

        /// <summary>
        /// The link and correction source of the running survey; null before StartSurvey.
        /// </summary>
        public SurveySettings Survey { get; private set; }

        public IAsyncResult BeginConnect(ConnectionSettings settings, AsyncCallback callback)
        {
            SetState(ConnectionState.Connecting);
            SetState(ConnectionState.Connected);
            IAsyncResult result = Task.FromResult(settings);
            if (callback != null)
            {
                callback(result);
            }
            return result;
        }

        public void EndConnect(IAsyncResult asyncResult)
        {
        }

        public void Disconnect()
        {
            _epochTimer.Stop();
            SetState(ConnectionState.Disconnecting);
            SetState(ConnectionState.Disconnected);
        }

        /// <summary>
        /// The link is lost without a Disconnect, as when the receiver is switched off.
        /// </summary>
        public void DropConnection()
        {
            _epochTimer.Stop();
            SetState(ConnectionState.Disconnected);
        }

        public void StartPositioning(PositioningSettings settings)
        {
            _epochTimer.Start();
        }

        public ILinkParameter CreateLinkParameter(LinkParameterType linkParameterType)
        {
            return new InternetLink();
        }

        public ICorrectionDataSource CreateCorrectionDataSource(CorrectionDataSourceType sourceType)
        {
            return new NtripSource();
        }

        /// <summary>
        /// Keeps the settings; with corrections the solution becomes Fixed.
        /// </summary>
        public void StartSurvey(SurveySettings settings)
        {
            Survey = settings;
            SolutionType = SolutionType.Fixed;
        }

        public T GetInterface<T>()
        {
            return this is T ? (T)(object)this : default(T);
        }

        public T GetInterface<T>(InterfaceTypeTotalStation interfaceType)
        {
            return default(T);
        }

        public T GetInterface<T>(InterfaceType interfaceType)
        {
            return default(T);
        }

        public void Dispose()
        {
            _epochTimer.Dispose();
        }

        private void SetState(ConnectionState state)
        {
            var handler = ConnectionStateChanged;
            if (handler != null)
            {
                handler(this, new ConnectionStateChangedEventArgs(state));
            }
        }

        private void SendEpoch()
        {
            var epoch = new Epoch
            {
                Coordinate = Position,
                SolutionType = SolutionType,
                NumberOfSatellites = Satellites,
                HDOP = Hdop,
                HorizontalPrecision = HorizontalPrecision,
                GpsTime = DateTime.UtcNow
            };
            var handler = NewPositioningObservations;
            if (handler != null)
            {
                handler(this, new PositioningObservationEventArgs(epoch));
            }
        }

        private class InternetLink : ILinkParameter
        {
        }

        private class NtripSource : ICorrectionDataSourceNTRIPSettings
        {
            public string ServerAddress { get; set; }
            public int ServerPort { get; set; }
            public string MountPoint { get; set; }
            public string User { get; set; }
            public string Password { get; set; }
        }

        /// <summary>
        /// One epoch, which is also each of its own observations.
        /// </summary>
        private class Epoch : IObservationContainer, ICoordinateObservation, ISolutionTypeObservation,
            ISatellitesObservation, IDilutionOfPrecisionObservation, IPrecisionObservation, IGpsTimeObservation
        {
            public GeodeticCoordinates? Coordinate { get; set; }
            public GeodeticCoordinates Coordinates { get { return Coordinate.Value; } }
            public SolutionType SolutionType { get; set; }
            public int NumberOfSatellites { get; set; }
            public double HDOP { get; set; }
            public double HorizontalPrecision { get; set; }
            public DateTime GpsTime { get; set; }

            public T GetObservation<T>()
            {
                return this is T ? (T)(object)this : default(T);
            }

            public T GetObservation<T>(ObservationType observationType)
            {
                return HasObservation<T>(observationType) ? (T)(object)this : default(T);
            }

            public bool HasObservation<T>(ObservationType observationType)
            {
                return this is T && (observationType != ObservationType.Coordinate || Coordinate.HasValue);
            }
        }
    }
}
