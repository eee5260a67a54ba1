using System;
using System.Collections.Generic;

namespace Brimeto.Zenlelix.IO.Bluetooth.ListProvider
{
    /// <summary>
    /// List source type to select for the bluetooth list provider.
    /// </summary>
    /// <remarks>
    /// Available since Common.IO 5.0.
    /// </remarks>
    public enum BluetoothListSource
    {
        /// <summary>
        /// Retrieve the local paired devices.
        /// </summary>
        /// <remarks>
        /// Available since Common.IO 5.0.
        /// </remarks>
        PairedDevices = 0,

        /// <summary>
        /// Retrieve the devices in the neighbourhood.
        /// </summary>
        /// <remarks>
        /// Available since Common.IO 5.0.
        /// </remarks>
        [Obsolete("Available only in next version", true)]
        DevicesInRange = 1
    }
}
