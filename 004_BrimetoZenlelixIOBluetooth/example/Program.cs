/*
 * Builds a paired-device provider from a new BluetoothManager and prints each device's name and
 * address twice: first from the blocking call, then by starting the Begin/End operation and ending
 * it straight away.
 */
using System;
using Brimeto.Zenlelix.IO.Bluetooth;
using Brimeto.Zenlelix.IO.Bluetooth.ListProvider;

// Lists the paired Bluetooth devices, once synchronously and once with Begin/End.
class Program
{
    static void Main()
    {
        IBluetoothListProvider provider = new BluetoothManager().GetBluetoothListProvider(BluetoothListSource.PairedDevices);

        Console.WriteLine("GetBluetoothDevices:");
        foreach (IBluetoothInfo device in provider.GetBluetoothDevices())
            Console.WriteLine("  {0}  {1}", device.Name, device.Address);

        Console.WriteLine("BeginGetBluetoothDevices / EndGetBluetoothDevices:");
        // No callback is passed, so the devices are read only through End on the next line.
        IAsyncResult result = provider.BeginGetBluetoothDevices(null);
        foreach (IBluetoothInfo device in provider.EndGetBluetoothDevices(result))
            Console.WriteLine("  {0}  {1}", device.Name, device.Address);
    }
}
