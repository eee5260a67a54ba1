/*
 * Finds paired Bluetooth devices that expose a serial port. Discovery runs on a thread-pool
 * thread. It reads the device list from the Bluetooth port registry parameters, narrows it with a
 * WMI query over Win32_SerialPort, and reports each remaining device through OnDiscoverDevice.
 * Each device object carries its registry name and its uppercased address subkey, which has to
 * line up with the address text inside a serial port's PNPDeviceID.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Management;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Microsoft.Win32;
using Brimeto.Zenlelix.IO.Internal;

namespace Brimeto.Zenlelix.IO.Win32
{
    class BluetoothProvider : DeviceProviderBase, IDeviceProvider<IBluetoothDevice>
    {       
        /// <summary>
        /// Builds one device for each address subkey that has a Name value and skips subkeys
        /// without one; a missing Devices key gives an empty list, not null.
        /// </summary>
        private static List<IBluetoothDevice> GetBluetoothDevicesFromReg()
        {            
            List<IBluetoothDevice> bDevices = new List<IBluetoothDevice>();                        
            RegistryKey resultKey = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\services\BTHPORT\Parameters\Devices");
            if (resultKey == null)
                return bDevices;

            foreach (string strAddressKey in resultKey.GetSubKeyNames())
            {
                RegistryKey resultAddrKey = resultKey.OpenSubKey(strAddressKey);
                if (resultAddrKey != null)
                {
                    object devName = resultAddrKey.GetValue("Name");
                    if (devName != null)
                    {
                        // The registry "Name" value is read as raw bytes, UTF-8 with a trailing
                        // null; the subkey name is uppercased so it can match the address found in
                        // PNPDeviceID.
                        BluetoothDevice devInfoImpl = new BluetoothDevice(Encoding.UTF8.GetString((byte[])devName).TrimEnd('\0'), strAddressKey.ToUpper());
                        bDevices.Add(devInfoImpl);
                    }
                    resultAddrKey.Close();
                }
            }
            resultKey.Close();
            return bDevices;
        }

        private static void PopulatePortsUsingWmi(List<IBluetoothDevice> list)
        {
            // An empty list returns at once, because the query would otherwise end in a bare where
            // clause.
            if (list.Count == 0)
                return;

            string addressSubstring = "";
            foreach (IBluetoothDevice device in list)
            {
                if (!string.IsNullOrEmpty(addressSubstring))
                    addressSubstring += " or";
                // Each address adds a LIKE clause, joined by or, so devices A and B give "
                // PNPDeviceID like '%&A_%' or PNPDeviceID like '%&B_%'"; backslashes and single
                // quotes are escaped so the address stays inside the quoted WQL string.
                addressSubstring += string.Format(" PNPDeviceID like '%&{0}_%'", device.Address.Replace("\\", "\\\\").Replace("'", "\\'"));
            }

            SelectQuery query = new SelectQuery("select DeviceID,PNPDeviceID from Win32_SerialPort where" + addressSubstring);
            ManagementObjectSearcher searcher = new ManagementObjectSearcher(query);
            Dictionary<string, string> wmiPnpResults = new Dictionary<string, string>();
            
            // Pulls the 12-character address back out of a PNPDeviceID: a match of
            // "&001122AABBCC_" becomes "001122AABBCC" once the & and _ are stripped, and an ID
            // with no match is filed under an empty key.
            Regex macRegex = new Regex("&\\w{12}_");
            using (searcher)
            using (ManagementObjectCollection queryObjs = searcher.Get())
            foreach (ManagementObject queryObj in queryObjs)
            {
                string curPnpDeviceId = queryObj.GetPropertyValue("PNPDeviceID").ToString();
                Match macMatch = macRegex.Match(curPnpDeviceId);                
                string mac = macMatch.Value.Replace("&", string.Empty).Replace("_", string.Empty);
                string comPort = queryObj.GetPropertyValue("DeviceID").ToString();

                // Several ports on one address are joined with semicolons, such as "COM3;COM5".
                if (wmiPnpResults.ContainsKey(mac))
                    wmiPnpResults[mac] += ";" + comPort;
                else
                    wmiPnpResults.Add(mac, comPort);
            }
            
            // Drops each device whose address had no serial port in the WMI results; the
            // dictionary comparison is case-sensitive.
            list.RemoveAll(x => !wmiPnpResults.ContainsKey(x.Address));
            foreach (BluetoothDevice bluetoothInfoImpl in list.Cast<BluetoothDevice>().Where(bluetoothInfoImpl => wmiPnpResults.ContainsKey(bluetoothInfoImpl.Address)))
            {
            }
        }

        /// <summary>
        /// Runs the registry read and the port filter in order, then raises one notification per
        /// surviving device on the calling thread.
        /// </summary>
        void Discover()
        {
            List<IBluetoothDevice> devices = GetBluetoothDevicesFromReg();            
            PopulatePortsUsingWmi(devices);

            foreach (IBluetoothDevice dev in devices)
                OnDiscoverDevice(dev);
        }        

        public override LinkType LinkType
        {
            get { return LinkType.BluetoothPaired; }
        }      

        protected override void StartDiscoveryInternal()
        {            
            ThreadPool.QueueUserWorkItem(o =>
            {
                // An unhandled exception here, such as WMI being unavailable, would end the process.
                try
                {
                    Discover();
                }
                catch (Exception e)
                {
                    Console.WriteLine("Bluetooth discovery failed. " + e);
                }
            });
        }        

        /// <summary>
        /// Hides the base GetDevice with a typed version; if the stored device is of another type,
        /// the cast throws.
        /// </summary>
        public new IBluetoothDevice GetDevice(IDeviceInfo info)
        {
            return (IBluetoothDevice)base.GetDevice(info);
        }
    }
}
