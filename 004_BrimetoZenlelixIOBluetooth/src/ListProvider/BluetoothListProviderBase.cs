using System;
using System.Collections.Generic;
using Brimeto.Zenlelix.Common;

namespace Brimeto.Zenlelix.IO.Bluetooth.ListProvider
{
    /// <summary>
    /// Driver for specific bluetooth device.
    /// </summary>
    /// <remarks>
    /// Since CF 2.0 SP1.
    /// </remarks>
    internal abstract class BluetoothListProviderBase : IBluetoothListProvider
    {
        #region methods

        /// <summary>
        /// Retrieve list of bluetooth devices.
        /// </summary>
        /// <returns>Enumuration of the bluetooth devices.</returns>
        /// <remarks>
        /// Available since Common.IO 5.0.
        /// </remarks>
        public abstract IEnumerable<IBluetoothInfo> GetBluetoothDevices();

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
        public IAsyncResult BeginGetBluetoothDevices(AsyncCallback callback, object state)
        {
            // The synchronous GetBluetoothDevices of the derived provider runs as the asynchronous
            // work, so a subclass implements only that one method.
            return AsyncHelper.BeginMethod<IEnumerable<IBluetoothInfo>>(() =>
                    {
                        // Whatever this throws is not raised here; it is left to AsyncHelper to
                        // pass on, so EndGetBluetoothDevices is where a caller should expect it.
                        return GetBluetoothDevices();
                    }, callback, state);
        }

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
        public IAsyncResult BeginGetBluetoothDevices(AsyncCallback callback)
        {
            // Same as the overload with state, with the state fixed to null; the two bodies must
            // be kept in step.
            return AsyncHelper.BeginMethod<IEnumerable<IBluetoothInfo>>(() =>
                    {
                        return GetBluetoothDevices();
                    }, callback, null);
        }     

        /// <summary>
        /// End retrieving list of bluetooth devices.
        /// </summary>
        /// <param name="asyncResult">
        /// Instance returned from <see cref="BeginGetBluetoothDevices"/>.
        /// </param>
        /// <returns>Enumuration of the bluetooth devices.</returns>
        /// <remarks>
        /// <para>
        /// Available since Common.IO 5.0.
        /// </para>
        /// </remarks>
        public IEnumerable<IBluetoothInfo> EndGetBluetoothDevices(IAsyncResult asyncResult)
        {
            // Takes the result of either Begin overload and returns the device enumeration
            // produced by GetBluetoothDevices.
            return AsyncHelper.EndMethod<IEnumerable<IBluetoothInfo>>(asyncResult);
        }

        #endregion
    }
}
