namespace Brimeto.Zenlelix.IO.Bluetooth.ListProvider
{
    /// <summary>
    /// Plain settable holder behind the read-only IBluetoothInfo, so providers can fill it while
    /// callers only read it.
    /// </summary>
    internal class BluetoothInfo : IBluetoothInfo
    {
        /// <summary>
        /// Name of the bluetooth device.
        /// </summary>
        /// <remarks>
        /// Available since Common.IO 5.0.
        /// </remarks>
        public string Name
        {
            get;
            set;
        }

        /// <summary>
        /// Address as string of the bluetooth device.
        /// </summary>
        /// <remarks>
        /// Available since Common.IO 5.0.
        /// </remarks>
        public string Address
        {
            get;
            set;
        }

        /// <summary>
        /// Get the string representation.
        /// </summary>
        /// <returns>
        /// Device name of bluetooth device.
        /// </returns>
        /// <remarks>
        /// Available since Common.IO 5.0.
        /// </remarks>
        public override string ToString()
        {
            // Returns only the name, so lists bound to these objects show device names; a null
            // name yields null here.
            return Name;
        }
    }
}
