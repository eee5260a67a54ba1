/*
 * Combines the Win32 Bluetooth and network providers under DeviceManagerBase and forwards the
 * devices each one discovers to OnDeviceDiscovered.
 */
using System;
using System.Collections.Generic;
using Brimeto.Zenlelix.IO.Internal;

namespace Brimeto.Zenlelix.IO.Win32
{
    public class DeviceManager : DeviceManagerBase
    {
        private readonly BluetoothProvider _btProvider;
        private readonly NetworkProvider _ntProvider;

        public DeviceManager() : base()
        {            
            // Each provider is built in its own try block, so a failure in one is only logged and
            // leaves its field null while the other still works.
            try
            {
                _btProvider = new BluetoothProvider();
                _btProvider.DeviceDiscovered += OnDeviceDiscovered;
            }
            catch (Exception e)
            {
                Console.WriteLine("BluetoothProvider not instancable. " + e);                
            }

            try
            {
                _ntProvider = new NetworkProvider();
                _ntProvider.DeviceDiscovered += OnDeviceDiscovered;
            }
            catch (Exception e)
            {
                Console.WriteLine("DevicesProvider not instancable. " + e);
            }
        }

        protected override IEnumerable<IDeviceProvider> Providers
        {
            // Yields only the providers that were constructed and skips any field left null by a
            // failed constructor.
            get
            {
                if (_btProvider != null)
                    yield return _btProvider;

                if (_ntProvider != null)
                    yield return _ntProvider;
            }
        }
    }
}
