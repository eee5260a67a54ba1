using System;
using System.Reflection;
using Brimeto.Zenlelix.IO.Bluetooth.ListProvider;

namespace Brimeto.Zenlelix.IO.Bluetooth
{
    /// <summary>
    /// Manager to resolve Bluetooth operating system dependent parts.
    /// </summary>
    /// <remarks>
    /// Available since Common.IO 5.0.
    /// </remarks>
    public class BluetoothManager
    {
        /// <summary>
        /// Get operating system dependent bluetooth list provider content.
        /// </summary>
        /// <param name="bluetoothListSource">Source type.</param>
        /// <returns>Bluetooth list provider instance.</returns>
        /// <remarks>
        /// Available since Common.IO 5.0.
        /// </remarks>
        public IBluetoothListProvider GetBluetoothListProvider(BluetoothListSource bluetoothListSource)
        {
            // Only the paired devices source has a provider; any other value falls through and
            // returns null.
            if (bluetoothListSource == BluetoothListSource.PairedDevices)
            {
                string filename;
                string fullname;
                // The provider is chosen at runtime so one build runs on both Windows CE and the
                // desktop, each loading its own platform library.
                if (Environment.OSVersion.Platform == PlatformID.WinCE)
                {
                    filename = "Brimeto.Zenlelix.IO.Bluetooth.ListProviderWinCE.dll";
                    fullname = "Brimeto.Zenlelix.IO.Bluetooth.ListProviderWinCE.BluetoothListProvider";
                }
                else
                {
                    filename = "Brimeto.Zenlelix.IO.Bluetooth.ListProviderWin32.dll";
                    fullname = "Brimeto.Zenlelix.IO.Bluetooth.ListProviderWin32.BluetoothListProvider";
                }
                // The file name carries no path, so LoadFrom resolves it relative to the current
                // directory and throws if the library is absent.
                Assembly bluetoothListProviderAssembly = Assembly.LoadFrom(filename);
                // The "as" cast yields null, not an exception, when the type is missing or does
                // not implement the interface.
                IBluetoothListProvider bluetoothListProvider = bluetoothListProviderAssembly.CreateInstance(fullname) as IBluetoothListProvider;
                return bluetoothListProvider;
            }
            return null;
        }
    }
}
