/*
 * Tests the paired-devices provider against a file-backed Mono registry kept in a fresh temporary
 * folder for each run. Each test first rewrites the Devices key under LocalMachine with known
 * subkeys, then builds a new provider and checks what it returns through the synchronous call and
 * through Begin/End. The static constructor has to run before any registry access, so that the
 * path is set before the registry is first used. Results are compared as sorted strings, so the
 * order of the registry subkeys never matters.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using Brimeto.Zenlelix.IO.Bluetooth.ListProvider;
using Microsoft.Win32;
using Xunit;

namespace Brimeto.Zenlelix.IO.Bluetooth.Tests
{
    public class BluetoothManagerTests
    {
        const string DevicesKey = @"SYSTEM\CurrentControlSet\services\BTHPORT\Parameters\Devices";

        static BluetoothManagerTests()
        {
            // Mono's registry lives in files: point it at a temporary folder before its first use.
            string registry = Path.Combine(Path.GetTempPath(), "bt-registry-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registry);
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory;
        }

        /// <summary>
        /// Arguments come in pairs, name then address, so ("Radio", "00aabbccddee") makes subkey
        /// 00aabbccddee with Name set to the ASCII bytes of "Radio". Deleting with
        /// throwOnMissingSubKey false lets a missing key pass quietly.
        /// </summary>
        static IBluetoothListProvider PairDevices(params string[] nameAndAddress)
        {
            Registry.LocalMachine.DeleteSubKeyTree(DevicesKey, false);
            for (int i = 0; i < nameAndAddress.Length; i += 2)
                using (RegistryKey device = Registry.LocalMachine.CreateSubKey(DevicesKey + "\\" + nameAndAddress[i + 1]))
                    device.SetValue("Name", Encoding.ASCII.GetBytes(nameAndAddress[i]));
            return new BluetoothManager().GetBluetoothListProvider(BluetoothListSource.PairedDevices);
        }

        static string[] Describe(System.Collections.Generic.IEnumerable<IBluetoothInfo> devices)
        {
            // Sorting makes "GPS Rover@0011223344aa" come before "Radio@00aabbccddee" whatever
            // order the devices arrive in.
            return devices.Select(d => d.Name + "@" + d.Address).OrderBy(s => s).ToArray();
        }

        [Fact]
        public void PairedDevicesAreListedSynchronouslyAndAsynchronously()
        {
            IBluetoothListProvider provider = PairDevices("GPS Rover", "0011223344aa", "Radio", "00aabbccddee");
            string[] expected = { "GPS Rover@0011223344aa", "Radio@00aabbccddee" };

            Assert.Equal(expected, Describe(provider.GetBluetoothDevices()));

            var called = new ManualResetEvent(false);
            IAsyncResult result = provider.BeginGetBluetoothDevices(ar => called.Set(), "state");
            Assert.Equal("state", result.AsyncState);
            Assert.Equal(expected, Describe(provider.EndGetBluetoothDevices(result)));
            // Waits up to five seconds rather than assuming the callback has already run when End
            // returns.
            Assert.True(called.WaitOne(5000));
        }

        [Fact]
        public void NoRegistryKeyGivesAnEmptyList()
        {
            IBluetoothListProvider provider = PairDevices();

            // No pairs means the Devices key is deleted and never recreated, so the provider finds
            // no key and returns an empty list.
            Assert.Empty(provider.EndGetBluetoothDevices(provider.BeginGetBluetoothDevices(null)));
        }

        [Fact]
        public void WhatTheListingThrowsComesOutOfEndGetBluetoothDevices()
        {
            IBluetoothListProvider provider = PairDevices();
            // Storing Name as a string rather than bytes makes the provider's byte-array cast
            // fail.
            using (RegistryKey device = Registry.LocalMachine.CreateSubKey(DevicesKey + "\\001122334455"))
                device.SetValue("Name", "not bytes");

            IAsyncResult result = provider.BeginGetBluetoothDevices(null, null);
            // Expects the InvalidCastException itself, not one wrapped in another exception.
            Assert.Throws<InvalidCastException>(() => provider.EndGetBluetoothDevices(result));
        }

        [Fact]
        public void OnlyPairedDevicesHaveAProvider()
        {
            Assert.Null(new BluetoothManager().GetBluetoothListProvider((BluetoothListSource)1));
        }
    }
}
