// Stand-in for the SSI SDK's Mock total-station driver (a device driver, not to be had here): a
// simulated robotic total station that points, turns, measures, tracks and searches from its own
// state, with only what part 003 asks of it. Tests and tries set SlopeDistance, Temperature,
// Pressure and BatteryState, and DropConnection loses the link: measurements and turns then fail.
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using Brimeto.Ssi.Connection;
using Brimeto.Ssi.DriverManagement;
using Brimeto.Ssi.Interfaces;
using Brimeto.Ssi.Interfaces.Dr;
using Brimeto.Ssi.Interfaces.Joystick;
using Brimeto.Ssi.Interfaces.Power;
using Brimeto.Ssi.Interfaces.Servo;
using Brimeto.Ssi.Interfaces.TotalStation;
using Brimeto.Ssi.Interfaces.TotalStation.Observations;
using Brimeto.Ssi.Interfaces.TotalStation.Search;
using Brimeto.Ssi.Interfaces.TotalStation.Targets;

namespace Brimeto.Ssi.Driver.MockTotalStation
{
    public class MockTotalStationDriver : IDriver
    {
        public ISensor CreateSensor()
        {
            return new MockTotalStation();
        }
    }

    /// <summary>
    /// The instrument gives every interface itself. Angles are in radians, the vertical one from
    /// the zenith, so first face points below PI. Begin calls complete on a pool thread; events
    /// come on the thread that connected, as a driver made for Windows Forms raises them.
    /// </summary>
    public class MockTotalStation : ISensor, ISsiMeasurement, ISsiTracking, ISsiSearch, ISsiServo, ISsiFace,
        ISsiJoystick, ISsiTrackLight, ISsiIdleAngles, ISsiPower, ISsiTemperature, ISsiPressure,
        ISsiPpmCorrectionParameter, ISsiTargets
    {
        private const double Tau = 2 * Math.PI;
        private const int TickMilliseconds = 100;
        private const int OperationMilliseconds = 500;
        /// <summary>Radians a second of a joystick turn at speed 100.</summary>
        private const double FullJoystickRate = 0.5;

        private readonly Battery _battery = new Battery { State = PowerState.Full };
        private ITarget _target;
        private object _trackingRun;
        private IJoystickTurn _turn;
        private SphericalAngles _angles;
        private volatile bool _searchCancelled;
        private volatile bool _connected;
        private SynchronizationContext _context;

        public MockTotalStation()
        {
            _angles = new SphericalAngles(0, Math.PI / 2);
            SlopeDistance = 25;
            Temperature = 20;
            Pressure = 1013.25;
        }

        public event EventHandler<ConnectionStateChangedEventArgs> ConnectionStateChanged;
        public event EventHandler<TrackingObservationsEventArgs> NewTrackingObservations;
        public event EventHandler<PowerSourceEventArgs> CurrentPowerSourceChanged;
        public event EventHandler<TargetChangedEventArgs> TargetChanged;

        /// <summary>Metres to what the instrument points at; none (0) when nothing returns the signal.</summary>
        public double SlopeDistance { get; set; }
        /// <summary>Air temperature in °C and pressure in hPa at the instrument.</summary>
        public double Temperature { get; set; }
        public double Pressure { get; set; }
        public TrackLightState TrackLightState { get; private set; }

        public PowerState BatteryState
        {
            get { return _battery.State; }
            set
            {
                _battery.State = value;
                Raise(CurrentPowerSourceChanged, new PowerSourceEventArgs());
            }
        }

        public IPowerSource CurrentPowerSource
        {
            get { return _battery; }
        }

        public T GetInterface<T>()
        {
            return this is T ? (T)(object)this : default(T);
        }

        public T GetInterface<T>(InterfaceTypeTotalStation interfaceType)
        {
            return GetInterface<T>();
        }

        public T GetInterface<T>(InterfaceType interfaceType)
        {
            return GetInterface<T>();
        }

        public IAsyncResult BeginConnect(ConnectionSettings settings, AsyncCallback callback)
        {
            _context = SynchronizationContext.Current;
            SetConnectionState(ConnectionState.Connecting);
            return Run(() => SetConnectionState(ConnectionState.Connected), callback);
        }

        public void EndConnect(IAsyncResult asyncResult)
        {
            End<object>(asyncResult);
        }

        public void Disconnect()
        {
            SetConnectionState(ConnectionState.Disconnecting);
            Dispose();
            SetConnectionState(ConnectionState.Disconnected);
        }

        /// <summary>
        /// The link is lost, as when a cable is pulled: Disconnected comes without Disconnecting.
        /// </summary>
        public void DropConnection()
        {
            Dispose();
            SetConnectionState(ConnectionState.Disconnected);
        }

        public void Dispose()
        {
            StopTracking();
            StopJoystick();
        }

        public bool IsSupported(MeasurementType measurementType)
        {
            return true;
        }

        public IAsyncResult BeginMeasure(MeasurementSettings settings, AsyncCallback callback)
        {
            return Run(Observe, callback);
        }

        /// <summary>
        /// With no signal back the measurement is invalid and holds the angles alone.
        /// </summary>
        public IObservationContainer EndMeasure(IAsyncResult asyncResult)
        {
            var observations = End<Observations>(asyncResult);
            if (!observations.IsValid)
            {
                throw new InvalidMeasurementException(observations);
            }
            return observations;
        }

        /// <summary>
        /// The measurement under way still completes.
        /// </summary>
        public void CancelMeasure()
        {
        }

        public void StartTracking()
        {
            var run = new object();
            _trackingRun = run;
            Repeat(() => _trackingRun == run, () =>
            {
                var observations = new Observations(_angles, SlopeDistance);
                Raise(NewTrackingObservations, new TrackingObservationsEventArgs(observations, observations.IsValid));
            });
        }

        public void StopTracking()
        {
            _trackingRun = null;
        }

        public IAsyncResult BeginStartTracking(AsyncCallback callback)
        {
            return Run(StartTracking, callback);
        }

        public void EndStartTracking(IAsyncResult asyncResult)
        {
            End<object>(asyncResult);
        }

        public IAsyncResult BeginStopTracking(AsyncCallback callback)
        {
            return Run(StopTracking, callback);
        }

        public void EndStopTracking(IAsyncResult asyncResult)
        {
            End<object>(asyncResult);
        }

        public bool IsSupported(SearchParameterType parameterType)
        {
            return true;
        }

        public ISearchParameter CreateParameter(SearchParameterType parameterType)
        {
            return new SearchParameter();
        }

        /// <summary>
        /// The search ends with the current prism locked, unless it was cancelled.
        /// </summary>
        public IAsyncResult BeginSearch(ISearchParameter parameter, AsyncCallback callback)
        {
            _searchCancelled = false;
            return Run(() =>
            {
                Thread.Sleep(OperationMilliseconds);
                var prism = _target as AdvancedPrismTarget;
                if (!_searchCancelled && prism != null)
                {
                    prism.State = TargetState.Lock;
                    Raise(TargetChanged, new TargetChangedEventArgs(prism));
                }
            }, callback);
        }

        public void EndSearch(IAsyncResult asyncResult)
        {
            End<object>(asyncResult);
        }

        public IAsyncResult BeginCancelSearch(AsyncCallback callback)
        {
            return Run(() => { _searchCancelled = true; }, callback);
        }

        public void EndCancelSearch(IAsyncResult asyncResult)
        {
            End<object>(asyncResult);
        }

        public ITurnToParameter CreateTurnToParameter(TurnToParameterType parameterType)
        {
            return new TurnToParameterAngle();
        }

        public void TurnTo(ITurnToParameter parameter)
        {
            Thread.Sleep(TickMilliseconds);
            CheckLink();
            var angles = ((ITurnToParameterAngle)parameter).Angles;
            PointAt(angles.HorizontalAngle, angles.VerticalAngle);
        }

        public IAsyncResult BeginTurnTo(ITurnToParameter parameter, AsyncCallback callback)
        {
            return Run(() => TurnTo(parameter), callback);
        }

        public void EndTurnTo(IAsyncResult asyncResult)
        {
            End<object>(asyncResult);
        }

        public InstrumentFace GetFace()
        {
            return _angles.VerticalAngle <= Math.PI ? InstrumentFace.FirstFace : InstrumentFace.SecondFace;
        }

        /// <summary>
        /// Turns through 180 degrees and plunges the telescope, so it points the same way in the other face.
        /// </summary>
        public void ChangeFace()
        {
            Thread.Sleep(TickMilliseconds);
            PointAt(_angles.HorizontalAngle + Math.PI, Tau - _angles.VerticalAngle);
        }

        public IAsyncResult BeginChangeFace(AsyncCallback callback)
        {
            return Run(ChangeFace, callback);
        }

        public void EndChangeFace(IAsyncResult asyncResult)
        {
            End<object>(asyncResult);
        }

        public IEnumerable<JoystickTurnType> ListSupportedTurnTypes()
        {
            return (JoystickTurnType[])Enum.GetValues(typeof(JoystickTurnType));
        }

        public IJoystickTurn CreateTurn(JoystickTurnType turnType)
        {
            return new JoystickTurn { Type = turnType, Speed = 50 };
        }

        /// <summary>
        /// Turns until StopJoystick or another turn: up lowers the zenith angle, right raises the
        /// horizontal one.
        /// </summary>
        public void StartJoystick(IJoystickTurn turn)
        {
            var name = turn.Type.ToString();
            var step = ((IJoystickTurnVariableSpeed)turn).Speed / 100.0 * FullJoystickRate * TickMilliseconds / 1000;
            var horizontal = name.Contains("Right") ? step : name.Contains("Left") ? -step : 0;
            var vertical = name.Contains("Down") ? step : name.Contains("Up") ? -step : 0;
            _turn = turn;
            Repeat(() => _turn == turn, () => PointAt(_angles.HorizontalAngle + horizontal, _angles.VerticalAngle + vertical));
        }

        public void StopJoystick()
        {
            _turn = null;
        }

        public void SetTrackLightState(TrackLightState state)
        {
            TrackLightState = state;
        }

        public SphericalAngles GetIdleAngles()
        {
            return _angles;
        }

        public double GetTemperature()
        {
            return Temperature;
        }

        public double GetPressure()
        {
            return Pressure;
        }

        /// <summary>
        /// The atmospheric correction of the distance meter, without humidity: 0 ppm near 12 °C and 1013 hPa.
        /// </summary>
        public double CalculatePpm(double temperature, double pressure)
        {
            return 286.34 - 0.29525 * pressure / (1 + 0.003661 * temperature);
        }

        public ITarget GetTarget()
        {
            return _target;
        }

        /// <summary>
        /// Robotic targets carry an id, direct reflex ones reflect off any surface, the spider
        /// mirror is a plain prism and every other prism has a working mode and a lock state.
        /// </summary>
        public ITarget CreateTarget(TargetType targetType)
        {
            var name = targetType.ToString();
            var target = name.StartsWith("DirectReflex") ? new DirectReflexTarget()
                : name.StartsWith("Robotic") ? new IdPrismTarget()
                : targetType == TargetType.SpiderMirror ? new PrismTarget()
                : (Target)new AdvancedPrismTarget();
            target.TargetType = targetType;
            return target;
        }

        /// <summary>
        /// A newly set target is not locked until a search finds it.
        /// </summary>
        public IAsyncResult BeginSetTarget(ITarget target, AsyncCallback callback)
        {
            return Run(() =>
            {
                var prism = target as AdvancedPrismTarget;
                if (prism != null)
                {
                    prism.State = TargetState.Unlocked;
                }
                _target = target;
                Raise(TargetChanged, new TargetChangedEventArgs(target));
            }, callback);
        }

        public void EndSetTarget(IAsyncResult asyncResult)
        {
            End<object>(asyncResult);
        }

        public IEnumerable<TargetType> ListSupportedTargetTypes()
        {
            return (TargetType[])Enum.GetValues(typeof(TargetType));
        }

        private Observations Observe()
        {
            Thread.Sleep(OperationMilliseconds);
            CheckLink();
            return new Observations(_angles, SlopeDistance);
        }

        private void PointAt(double horizontalAngle, double verticalAngle)
        {
            _angles = new SphericalAngles((horizontalAngle % Tau + Tau) % Tau, (verticalAngle % Tau + Tau) % Tau);
        }

        private void CheckLink()
        {
            if (!_connected)
            {
                throw new IOException("The link to the instrument is lost.");
            }
        }

        private void SetConnectionState(ConnectionState state)
        {
            _connected = state == ConnectionState.Connected;
            Raise(ConnectionStateChanged, new ConnectionStateChangedEventArgs(state));
        }

        private void Raise<TArgs>(EventHandler<TArgs> handler, TArgs args) where TArgs : EventArgs
        {
            if (handler == null)
            {
                return;
            }
            if (_context == null || _context == SynchronizationContext.Current)
            {
                handler(this, args);
            }
            else
            {
                _context.Post(state => handler(this, args), null);
            }
        }

        /// <summary>
        /// Runs a step each tick on a pool thread for as long as the run lasts.
        /// </summary>
        private static void Repeat(Func<bool> running, Action step)
        {
            Task.Run(() =>
            {
                while (true)
                {
                    Thread.Sleep(TickMilliseconds);
                    if (!running())
                    {
                        return;
                    }
                    step();
                }
            });
        }

        private static IAsyncResult Run(Action work, AsyncCallback callback)
        {
            return Run<object>(() =>
            {
                work();
                return null;
            }, callback);
        }

        private static IAsyncResult Run<T>(Func<T> work, AsyncCallback callback)
        {
            var task = Task.Run(work);
            if (callback != null)
            {
                task.ContinueWith(t => callback(t));
            }
            return task;
        }

        private static T End<T>(IAsyncResult asyncResult)
        {
            return ((Task<T>)asyncResult).GetAwaiter().GetResult();
        }
    }
}
