// Stand-in for the vendor's SSI SDK (not served by any registry): the instrument interfaces of a
// GNSS receiver, with only the members that part 003 calls. Drivers implement them.
using System;
using Brimeto.Ssi.Core;
using Brimeto.Ssi.Interfaces.TotalStation.Observations;

namespace Brimeto.Ssi.Interfaces.Gnss.Positioning
{
    public enum ObservationType { Coordinate, SolutionType, Satellites, DilutionOfPrecision, Precision, GpsTime }

    public enum SolutionType { Autonomous, Float, Fixed, DGPS }

    public interface ICoordinateObservation
    {
        GeodeticCoordinates Coordinates { get; }
    }

    public interface ISolutionTypeObservation
    {
        SolutionType SolutionType { get; }
    }

    public interface ISatellitesObservation
    {
        int NumberOfSatellites { get; }
    }

    public interface IDilutionOfPrecisionObservation
    {
        double HDOP { get; }
    }

    /// <summary>
    /// Precision in metres.
    /// </summary>
    public interface IPrecisionObservation
    {
        double HorizontalPrecision { get; }
    }

    public interface IGpsTimeObservation
    {
        DateTime GpsTime { get; }
    }

    public class PositioningObservationEventArgs : EventArgs
    {
        private readonly IObservationContainer _observations;

        public PositioningObservationEventArgs(IObservationContainer observations)
        {
            _observations = observations;
        }

        public IObservationContainer GetObservations()
        {
            return _observations;
        }
    }

    public class PositioningSettings { }

    public interface ISsiPositioning
    {
        event EventHandler<PositioningObservationEventArgs> NewPositioningObservations;
        void StartPositioning(PositioningSettings settings);
    }
}

namespace Brimeto.Ssi.Interfaces.Gnss.Rtk
{
    public enum LinkParameterType { Internet }

    public enum CorrectionDataSourceType { Ntrip }

    public interface ILinkParameter { }

    public interface ICorrectionDataSource { }

    public interface ICorrectionDataSourceNTRIPSettings : ICorrectionDataSource
    {
        string ServerAddress { get; set; }
        int ServerPort { get; set; }
        string MountPoint { get; set; }
        string User { get; set; }
        string Password { get; set; }
    }

    public class SurveySettings
    {
        public SurveySettings(ILinkParameter linkParameter, ICorrectionDataSource correctionDataSource)
        {
            LinkParameter = linkParameter;
            CorrectionDataSource = correctionDataSource;
        }

        public ILinkParameter LinkParameter { get; private set; }
        public ICorrectionDataSource CorrectionDataSource { get; private set; }
    }

    public interface ISsiRtkSurvey
    {
        ILinkParameter CreateLinkParameter(LinkParameterType linkParameterType);
        ICorrectionDataSource CreateCorrectionDataSource(CorrectionDataSourceType sourceType);
        void StartSurvey(SurveySettings settings);
    }
}
