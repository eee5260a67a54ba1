using System;
using System.Collections.Generic;
using Brimeto.Zenlelix.Common;

namespace Brimeto.Zenlelix.IO.Bluetooth.ListProvider
{
    /// <summary>
    /// Driver for specific bluetooth device.
    /// </summary>
    /// <remarks>
    /// Available since Common.IO 5.0.
    /// </remarks>
    public interface IBluetoothListProvider
    {
        /// <summary>
        /// Retrieve list of bluetooth devices.
        /// </summary>
        /// <returns>Enumuration of the bluetooth devices.</returns>
        /// <remarks>
        /// Available since Common.IO 5.0.
        /// </remarks>
        IEnumerable<IBluetoothInfo> GetBluetoothDevices();

        /// <summary>
        /// Start retrieving list of bluetooth devices.
        /// </summary>
        /// <param name="callback">
        /// Optional <see cref="AsyncCallback"/> delegate.
        /// </param>
        /// <param name="state">
        /// User defined instance containing data for the callback method.
        /// </param>
        /// <returns>
        /// <see cref="IAsyncResult"/> instance that can be handled in
        /// <see cref="EndGetBluetoothDevices"/> to wait for the end of
        /// reading or got the results.
        /// </returns>
        /// <remarks>
        /// Available since Common.IO 5.0.
        /// <para>
        /// You have to call <see cref="EndGetBluetoothDevices"/> to free the
        /// resources see <see cref="IAsyncResult.AsyncWaitHandle"/>. 
        /// You can ignore the call of <see cref="EndGetBluetoothDevices"/> if
        /// using a callback and you can guarantee that the callback will be
        /// called.
        /// </para>
        /// </remarks>
        IAsyncResult BeginGetBluetoothDevices(AsyncCallback callback, object state);

        /// <summary>
        /// Start retrieving list of bluetooth devices.
        /// </summary>
        /// <param name="callback">
        /// Optional <see cref="AsyncCallback"/> delegate.
        /// </param>
        /// <returns>
        /// <see cref="IAsyncResult"/> instance that can be handled in
        /// <see cref="EndGetBluetoothDevices"/> to wait for the end of
        /// reading or got the results.
        /// </returns>
        /// <remarks>
        /// Available since Common.IO 5.0.
        /// </remarks>
        IAsyncResult BeginGetBluetoothDevices(AsyncCallback callback);

        /// <summary>
        /// End retrieving list of bluetooth devices.
        /// </summary>
        /// <param name="ar">
        /// Instance returned from <see cref="BeginGetBluetoothDevices"/>.
        /// </param>
        /// <returns>Enumuration of the bluetooth devices.</returns>
        /// <remarks>
        /// <para>
        /// Available since Common.IO 5.0.
        /// </para>
        /// </remarks>
        IEnumerable<IBluetoothInfo> EndGetBluetoothDevices(IAsyncResult ar);
    }
}
