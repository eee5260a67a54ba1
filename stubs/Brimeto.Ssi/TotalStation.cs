// Stand-in for the vendor's SSI SDK (not served by any registry): the instrument interfaces of a
// total station, with only the members that part 003 calls. Drivers implement them.
using System;
using System.Collections.Generic;
using Brimeto.Ssi.Interfaces.Dr;
using Brimeto.Ssi.Interfaces.Gnss.Positioning;
using Brimeto.Ssi.Interfaces.Joystick;
using Brimeto.Ssi.Interfaces.Power;
using Brimeto.Ssi.Interfaces.Servo;
using Brimeto.Ssi.Interfaces.TotalStation.Observations;
using Brimeto.Ssi.Interfaces.TotalStation.Search;
using Brimeto.Ssi.Interfaces.TotalStation.Targets;

namespace Brimeto.Ssi.Interfaces
{
    public enum InterfaceType { Servo, Joystick, Pressure, Temperature, PpmCorrectionParameter, Power }

    /// <summary>
    /// Air temperature at the instrument, in degrees Celsius.
    /// </summary>
    public interface ISsiTemperature
    {
        double GetTemperature();
    }

    /// <summary>
    /// Air pressure at the instrument, in hPa.
    /// </summary>
    public interface ISsiPressure
    {
        double GetPressure();
    }

    /// <summary>
    /// The instrument's atmospheric ppm correction for a temperature (°C) and pressure (hPa).
    /// </summary>
    public interface ISsiPpmCorrectionParameter
    {
        double CalculatePpm(double temperature, double pressure);
    }
}

namespace Brimeto.Ssi.Interfaces.TotalStation
{
    public enum InterfaceTypeTotalStation { Measurement, Search, Tracking, Face, TrackLight, IdleAngles, Target }

    public enum InstrumentFace { FirstFace, SecondFace }

    public interface ISsiFace
    {
        InstrumentFace GetFace();
        void ChangeFace();
        IAsyncResult BeginChangeFace(AsyncCallback callback);
        void EndChangeFace(IAsyncResult asyncResult);
    }

    public enum TrackLightState { Off, Full }

    public interface ISsiTrackLight
    {
        void SetTrackLightState(TrackLightState state);
    }

    public interface ISsiIdleAngles
    {
        SphericalAngles GetIdleAngles();
    }
}

namespace Brimeto.Ssi.Interfaces.Dr
{
    public enum MeasurementType { Distance }
}

namespace Brimeto.Ssi.Interfaces.TotalStation.Observations
{
    /// <summary>
    /// The observations of one epoch; one that is absent comes back null.
    /// </summary>
    public interface IObservationContainer
    {
        T GetObservation<T>();
        T GetObservation<T>(ObservationType observationType);
        bool HasObservation<T>(ObservationType observationType);
    }

    public interface IAngleObservation
    {
        SphericalAngles Angles { get; }
    }

    public interface IDistanceObservation
    {
        double SlopeDistance { get; }
    }

    public class MeasurementSettings
    {
        public MeasurementSettings(MeasurementType measurementType)
        {
            MeasurementType = measurementType;
        }

        public MeasurementType MeasurementType { get; private set; }
    }

    public interface ISsiMeasurement
    {
        bool IsSupported(MeasurementType measurementType);
        IAsyncResult BeginMeasure(MeasurementSettings settings, AsyncCallback callback);
        IObservationContainer EndMeasure(IAsyncResult asyncResult);
        void CancelMeasure();
    }

    /// <summary>
    /// Thrown for a measurement the instrument flags as invalid; it still carries the observations.
    /// </summary>
    public class InvalidMeasurementException : Exception
    {
        public InvalidMeasurementException(IObservationContainer measurement) : base("Invalid measurement")
        {
            Measurement = measurement;
        }

        public IObservationContainer Measurement { get; private set; }
    }

    public class InvalidTrackingObservationsException : Exception
    {
        public InvalidTrackingObservationsException(IObservationContainer measurement) : base("Invalid tracking observations")
        {
            Measurement = measurement;
        }

        public IObservationContainer Measurement { get; private set; }
    }

    public class TrackingObservationsEventArgs : EventArgs
    {
        private readonly IObservationContainer _measurement;
        private readonly bool _isValid;

        public TrackingObservationsEventArgs(IObservationContainer measurement, bool isValid)
        {
            _measurement = measurement;
            _isValid = isValid;
        }

        /// <summary>
        /// Throws InvalidTrackingObservationsException, which carries the observations, for an invalid epoch.
        /// </summary>
        public IObservationContainer GetMeasurement()
        {
            if (!_isValid)
            {
                throw new InvalidTrackingObservationsException(_measurement);
            }
            return _measurement;
        }
    }

    public interface ISsiTracking
    {
        event EventHandler<TrackingObservationsEventArgs> NewTrackingObservations;
        IAsyncResult BeginStartTracking(AsyncCallback callback);
        void EndStartTracking(IAsyncResult asyncResult);
        IAsyncResult BeginStopTracking(AsyncCallback callback);
        void EndStopTracking(IAsyncResult asyncResult);
        void StartTracking();
        void StopTracking();
    }
}

namespace Brimeto.Ssi.Interfaces.TotalStation.Search
{
    public enum SearchParameterType { RelativeAngles }

    public interface ISearchParameter { }

    /// <summary>
    /// The search window around the current direction, in radians.
    /// </summary>
    public interface ISearchParameterRelativeAngles : ISearchParameter
    {
        double HorizontalAngle { get; set; }
        double VerticalAngle { get; set; }
    }

    public interface ISsiSearch
    {
        bool IsSupported(SearchParameterType parameterType);
        ISearchParameter CreateParameter(SearchParameterType parameterType);
        IAsyncResult BeginSearch(ISearchParameter parameter, AsyncCallback callback);
        void EndSearch(IAsyncResult asyncResult);
        IAsyncResult BeginCancelSearch(AsyncCallback callback);
        void EndCancelSearch(IAsyncResult asyncResult);
    }
}

namespace Brimeto.Ssi.Interfaces.Servo
{
    public enum TurnToParameterType { Angle }

    public interface ITurnToParameter { }

    public interface ITurnToParameterAngle : ITurnToParameter
    {
        SphericalAngles Angles { get; set; }
    }

    public interface ISsiServo
    {
        ITurnToParameter CreateTurnToParameter(TurnToParameterType parameterType);
        void TurnTo(ITurnToParameter parameter);
        IAsyncResult BeginTurnTo(ITurnToParameter parameter, AsyncCallback callback);
        void EndTurnTo(IAsyncResult asyncResult);
    }
}

namespace Brimeto.Ssi.Interfaces.Joystick
{
    public enum JoystickTurnType { Up, UpRight, Right, DownRight, Down, DownLeft, Left, UpLeft }

    public interface IJoystickTurn
    {
        JoystickTurnType Type { get; }
    }

    public interface IJoystickTurnVariableSpeed : IJoystickTurn
    {
        int Speed { get; set; }
    }

    public interface ISsiJoystick
    {
        IEnumerable<JoystickTurnType> ListSupportedTurnTypes();
        IJoystickTurn CreateTurn(JoystickTurnType turnType);
        void StartJoystick(IJoystickTurn turn);
        void StopJoystick();
    }
}

namespace Brimeto.Ssi.Interfaces.Power
{
    public enum PowerState { Low, Normal, Full }

    public interface IPowerSource { }

    public interface IBattery : IPowerSource
    {
        PowerState State { get; }
    }

    public interface IExternalPower : IPowerSource
    {
        PowerState State { get; }
    }

    public class PowerSourceEventArgs : EventArgs { }

    public interface ISsiPower
    {
        IPowerSource CurrentPowerSource { get; }
        event EventHandler<PowerSourceEventArgs> CurrentPowerSourceChanged;
    }
}

namespace Brimeto.Ssi.Interfaces.TotalStation.Targets
{
    public enum TargetType
    {
        SpiderMirror, RoboticProFlashTarget, RoboticOmnidirectionalTarget,
        PentaPrismPassive, MiniPrismPassive, ReflectorTapePassive, RoundPrism360Passive, MiniPrism360Passive,
        CustomPrismConstant, CustomPrismOffset,
        FourSidedConstant, EDM30mmConstant, ReflectorTapeConstant, RoundPrism360Constant,
        DirectReflexTargetWithColouredPattern, DirectReflexTargetWithoutColouredPattern, DirectReflexHeightCalculationTarget
    }

    public enum WorkingMode { Short, Precise }

    public enum TargetState { Unlocked, Lock }

    public interface ITarget
    {
        TargetType TargetType { get; }
    }

    public interface IPrismTarget : ITarget { }

    public interface IPrismAdvancedTarget : IPrismTarget
    {
        WorkingMode WorkingMode { get; set; }
        TargetState State { get; }
    }

    public interface IPrismIdTarget : IPrismAdvancedTarget
    {
        int TargetId { get; set; }
    }

    public interface IDirectReflexTarget : ITarget { }

    public class TargetChangedEventArgs : EventArgs
    {
        public TargetChangedEventArgs(ITarget target)
        {
            Target = target;
        }

        public ITarget Target { get; private set; }
    }

    public interface ISsiTargets
    {
        event EventHandler<TargetChangedEventArgs> TargetChanged;
        ITarget GetTarget();
        ITarget CreateTarget(TargetType targetType);
        IAsyncResult BeginSetTarget(ITarget target, AsyncCallback callback);
        void EndSetTarget(IAsyncResult asyncResult);
        IEnumerable<TargetType> ListSupportedTargetTypes();
    }
}
