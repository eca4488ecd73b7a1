// Stand-in for OpenNETCF.Net.dll: OpenNETCF.Net.Networking.GetAdapters(), AdapterCollection and
// Adapter (modLisans.vb declares the last two; the licence code reads an adapter's MAC address).
// The adapters are the machine's own, read through System.Net.NetworkInformation.
using System.Collections.ObjectModel;
using System.Net.NetworkInformation;

namespace OpenNETCF.Net
{
    public class Adapter
    {
        internal Adapter(NetworkInterface nic)
        {
            MacAddress = nic.GetPhysicalAddress().GetAddressBytes();
        }

        public byte[] MacAddress { get; private set; }
    }

    public class AdapterCollection : ReadOnlyCollection<Adapter>
    {
        internal AdapterCollection(System.Collections.Generic.IList<Adapter> list) : base(list) { }
    }

    public static class Networking
    {
        // Network adapters with a hardware address (loopback and tunnels have none).
        public static AdapterCollection GetAdapters()
        {
            var list = new System.Collections.Generic.List<Adapter>();
            foreach (NetworkInterface nic in NetworkInterface.GetAllNetworkInterfaces())
                if (nic.NetworkInterfaceType != NetworkInterfaceType.Loopback && nic.GetPhysicalAddress().GetAddressBytes().Length > 0)
                    list.Add(new Adapter(nic));
            return new AdapterCollection(list);
        }
    }
}
