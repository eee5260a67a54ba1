using System.Collections.Generic;
using System.Text;
using Microsoft.Win32;
using Brimeto.Zenlelix.IO.Bluetooth.ListProvider;

namespace Brimeto.Zenlelix.IO.Bluetooth.ListProviderWin32
{
    /// <summary>
    /// Lists the paired Bluetooth devices that Windows keeps in the registry: one subkey per
    /// device, named by its address, with the device name as UTF-8 bytes and a trailing null in its
    /// value "Name".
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
                RegistryKey deviceKey = devicesKey.OpenSubKey(address);
                object name = deviceKey.GetValue("Name");
                deviceKey.Close();
                if (name != null)
                    devices.Add(new BluetoothInfo { Name = Encoding.UTF8.GetString((byte[])name).TrimEnd('\0'), Address = address });
            }
            devicesKey.Close();
            return devices;
        }
    }
}
