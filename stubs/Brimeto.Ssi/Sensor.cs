// Stand-in for the vendor's SSI SDK (not served by any registry): sensors, drivers and connections,
// with only the members that part 003 calls. Drivers implement IDriver and ISensor.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using Brimeto.Ssi.Connection;
using Brimeto.Ssi.Interfaces;
using Brimeto.Ssi.Interfaces.TotalStation;

namespace Brimeto.Ssi
{
    /// <summary>
    /// Gives the instrument's interfaces; one the instrument lacks comes back null.
    /// </summary>
    public interface ISsiInterfaceProvider
    {
        T GetInterface<T>();
        T GetInterface<T>(InterfaceTypeTotalStation interfaceType);
        T GetInterface<T>(InterfaceType interfaceType);
    }

    public interface ISensor : ISsiInterfaceProvider, IDisposable
    {
        event EventHandler<ConnectionStateChangedEventArgs> ConnectionStateChanged;
        IAsyncResult BeginConnect(ConnectionSettings settings, AsyncCallback callback);
        void EndConnect(IAsyncResult asyncResult);
        void Disconnect();
    }

    /// <summary>
    /// Instrument angles in radians.
    /// </summary>
    public struct SphericalAngles
    {
        public SphericalAngles(double horizontalAngle, double verticalAngle) : this()
        {
            HorizontalAngle = horizontalAngle;
            VerticalAngle = verticalAngle;
        }

        public double HorizontalAngle { get; private set; }
        public double VerticalAngle { get; private set; }
    }
}

namespace Brimeto.Ssi.Core
{
    /// <summary>
    /// A GNSS position: latitude and longitude in radians, height in metres.
    /// </summary>
    public struct GeodeticCoordinates
    {
        public GeodeticCoordinates(double latitude, double longitude, double height) : this()
        {
            Latitude = latitude;
            Longitude = longitude;
            Height = height;
        }

        public double Latitude { get; private set; }
        public double Longitude { get; private set; }
        public double Height { get; private set; }
    }
}

namespace Brimeto.Ssi.Connection
{
    public enum ConnectionState { Disconnected, Connecting, Connected, Disconnecting }

    public enum ConnectionType { Universal }

    public interface IConnectionParameter { }

    public class ConnectionSettings
    {
        public ConnectionSettings(ConnectionType connectionType, IEnumerable<IConnectionParameter> connectionParameters)
        {
            ConnectionType = connectionType;
            ConnectionParameters = connectionParameters;
        }

        public ConnectionType ConnectionType { get; private set; }
        public IEnumerable<IConnectionParameter> ConnectionParameters { get; private set; }
    }

    public class ConnectionStateChangedEventArgs : EventArgs
    {
        public ConnectionStateChangedEventArgs(ConnectionState connectionState)
        {
            ConnectionState = connectionState;
        }

        public ConnectionState ConnectionState { get; private set; }
    }
}

namespace Brimeto.Ssi.DriverManagement
{
    public class IsvDetails
    {
        public IsvDetails(string name, string applicationId)
        {
            Name = name;
            ApplicationId = applicationId;
        }

        public string Name { get; private set; }
        public string ApplicationId { get; private set; }
    }

    public interface IDriver
    {
        ISensor CreateSensor();
    }

    public interface IDriverInformation { }

    public interface IDriverManager
    {
        void RegisterDriverAssembly(Assembly assembly);
        IEnumerable<IDriverInformation> ListAvailableDrivers();
        IDriver CreateDriver(IDriverInformation driverInformation);
    }

    public class InvalidDriverException : Exception
    {
        public InvalidDriverException(string message) : base(message) { }
    }

    public class DriverManager : IDriverManager
    {
        private readonly IsvDetails _isvDetails;
        private readonly List<IDriverInformation> _drivers = new List<IDriverInformation>();

        public DriverManager(IsvDetails isvDetails)
        {
            _isvDetails = isvDetails;
        }

        /// <summary>
        /// Registers every driver class (a concrete IDriver) of the assembly.
        /// </summary>
        public void RegisterDriverAssembly(Assembly assembly)
        {
            var found = assembly.GetTypes()
                .Where(t => typeof(IDriver).IsAssignableFrom(t) && t.IsClass && !t.IsAbstract)
                .Select(t => (IDriverInformation)new DriverInformation(t)).ToList();
            if (found.Count == 0)
            {
                throw new InvalidDriverException(string.Format("No driver found in {0}", assembly.GetName().Name));
            }
            _drivers.AddRange(found);
        }

        public IEnumerable<IDriverInformation> ListAvailableDrivers()
        {
            return _drivers;
        }

        /// <summary>
        /// The ISV licence is checked here. No licence key exists, so every request is refused.
        /// </summary>
        public IDriver CreateDriver(IDriverInformation driverInformation)
        {
            throw new LicenseException(typeof(IDriver), driverInformation,
                string.Format("No valid ISV licence for \"{0}\" ({1}).", _isvDetails.Name, _isvDetails.ApplicationId));
        }

        private class DriverInformation : IDriverInformation
        {
            public DriverInformation(Type driverType)
            {
                DriverType = driverType;
            }

            public Type DriverType { get; private set; }
        }
    }
}
