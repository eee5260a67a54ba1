namespace Brimeto.Zenlelix.IO.Bluetooth.ListProvider
{
    /// <summary>
    /// Name and address of bluetooth devices.
    /// </summary>
    /// <remarks>
    /// Available since Common.IO 5.0.
    /// </remarks>
    public interface IBluetoothInfo
    {
        /// <summary>
        /// Name of the bluetooth device.
        /// </summary>
        /// <remarks>
        /// Available since Common.IO 5.0.
        /// </remarks>
        string Name { get; }

        /// <summary>
        /// Address as string of the bluetooth device.
        /// </summary>
        /// <remarks>
        /// Available since Common.IO 5.0.
        /// </remarks>
        string Address { get; }
    }
}
