/*
 * Discovers network instruments through an InstrumentFinder that searches for the survey and
 * maintain device types. Each search hit becomes a NetworkDevice built from the responder's name,
 * IP address text and port, and is passed to OnDiscoverDevice. Adapter changes are forwarded to
 * OnAdpaterChanges, and searches are started from StartDiscoveryInternal.
 */
using System;
using Brimeto.Zenlelix.IO.Internal;
using Brimeto.Xnp.Common.HelpClasses;


namespace Brimeto.Zenlelix.IO.Win32
{
    class NetworkProvider : DeviceProviderBase, IDeviceProvider<INetworkDevice>
    {
        private readonly InstrumentFinder _finder;

        public NetworkProvider()
        {
            _finder = new InstrumentFinder();
            _finder.Discover += _finder_Discover;
            _finder.AdapterChanged += _finder_AdapterChanged;

            _finder.AddSearch("urn:brimeto-com:device:survey");
            _finder.AddSearch("urn:brimeto-com:device:maintain");
            _finder.AutoSearch = false;
        }

        void _finder_Discover(object sender, DiscoverArgs e)
        {
            OnDiscoverDevice(new NetworkDevice(e.Name, e.RemoteEP.Address.ToString(), e.RemoteEP.Port));
        }
                
        public new INetworkDevice GetDevice(IDeviceInfo info)
        {
            return (INetworkDevice)base.GetDevice(info);
        }

        public override LinkType LinkType
        {
            get { return LinkType.Network; }
        }

        protected override void StartDiscoveryInternal()
        {
            _finder.Search();
        }

        void _finder_AdapterChanged(object sender, AdapterArgs e)
        {
            // Reacts only when at least one adapter was added or removed, and logs the counts, for
            // example "1|0" for one added adapter.
            if (e.Added.Length > 0 || e.Removed.Length > 0)
            {
                Console.WriteLine(e.Added.Length + "|" + e.Removed.Length);
                OnAdpaterChanges();
            }
        }
    }
}
