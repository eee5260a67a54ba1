// Stand-in for the SSI SDK's Mock total-station driver (a device driver, not to be had here): the
// observations, targets, parameters and battery that the simulated instrument hands out.
using Brimeto.Ssi.Interfaces.Gnss.Positioning;
using Brimeto.Ssi.Interfaces.Joystick;
using Brimeto.Ssi.Interfaces.Power;
using Brimeto.Ssi.Interfaces.Servo;
using Brimeto.Ssi.Interfaces.TotalStation.Observations;
using Brimeto.Ssi.Interfaces.TotalStation.Search;
using Brimeto.Ssi.Interfaces.TotalStation.Targets;

namespace Brimeto.Ssi.Driver.MockTotalStation
{
    /// <summary>
    /// One epoch: the angles, and the slope distance when a signal came back (it is positive).
    /// </summary>
    internal class Observations : IObservationContainer, IAngleObservation, IDistanceObservation
    {
        public Observations(SphericalAngles angles, double slopeDistance)
        {
            Angles = angles;
            SlopeDistance = slopeDistance;
        }

        public SphericalAngles Angles { get; private set; }
        public double SlopeDistance { get; private set; }

        public bool IsValid
        {
            get { return SlopeDistance > 0; }
        }

        public T GetObservation<T>()
        {
            return this is T && (IsValid || typeof(T) != typeof(IDistanceObservation)) ? (T)(object)this : default(T);
        }

        public T GetObservation<T>(ObservationType observationType)
        {
            return GetObservation<T>();
        }

        public bool HasObservation<T>(ObservationType observationType)
        {
            return GetObservation<T>() != null;
        }
    }

    internal class Target : ITarget
    {
        public TargetType TargetType { get; set; }
    }

    internal class PrismTarget : Target, IPrismTarget
    {
    }

    internal class AdvancedPrismTarget : PrismTarget, IPrismAdvancedTarget
    {
        public WorkingMode WorkingMode { get; set; }
        public TargetState State { get; set; }
    }

    internal class IdPrismTarget : AdvancedPrismTarget, IPrismIdTarget
    {
        public int TargetId { get; set; }
    }

    internal class DirectReflexTarget : Target, IDirectReflexTarget
    {
    }

    internal class SearchParameter : ISearchParameterRelativeAngles
    {
        public double HorizontalAngle { get; set; }
        public double VerticalAngle { get; set; }
    }

    internal class TurnToParameterAngle : ITurnToParameterAngle
    {
        public SphericalAngles Angles { get; set; }
    }

    internal class JoystickTurn : IJoystickTurnVariableSpeed
    {
        public JoystickTurnType Type { get; set; }
        public int Speed { get; set; }
    }

    internal class Battery : IBattery
    {
        public PowerState State { get; set; }
    }
}
