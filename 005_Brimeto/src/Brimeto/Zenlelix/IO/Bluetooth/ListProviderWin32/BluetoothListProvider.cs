using System.Collections.Generic;
using System.Text;
using Microsoft.Win32;
using Brimeto.Zenlelix.IO.Bluetooth.ListProvider;

namespace Brimeto.Zenlelix.IO.Bluetooth.ListProviderWin32
{
    /// <summary>
    /// Lists the paired Bluetooth devices that Windows keeps in the registry: one subkey per
    /// device, named by its address, with the device name as ASCII bytes in its value "Name".
    /// </summary>
    internal class BluetoothListProvider : BluetoothListProviderBase
    {
        public override IEnumerable<IBluetoothInfo> GetBluetoothDevices()
        {
            List<IBluetoothInfo> devices = new List<IBluetoothInfo>();
            // No key means no device was ever paired.
            RegistryKey devicesKey = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\services\BTHPORT\Parameters\Devices");
            if (devicesKey == null)
                return devices;

            foreach (string address in devicesKey.GetSubKeyNames())
            {
                object name = devicesKey.OpenSubKey(address).GetValue("Name");
                if (name != null)
                    devices.Add(new BluetoothInfo { Name = Encoding.ASCII.GetString((byte[])name), Address = address });
            }
            return devices;
        }
    }
}
