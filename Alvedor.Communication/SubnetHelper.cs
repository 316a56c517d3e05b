/*
 * Finds the local address that shares a subnet with a remote address by walking the unicast
 * addresses of each non-loopback network interface. Both addresses are masked with the local
 * address's IPv4 mask and the results compared. The first local address whose network matches is
 * returned, and an exception is thrown when none does.
 */
using System;
using System.Net;
using System.Net.NetworkInformation;

namespace Alvedor.Communication
{
    internal class SubnetHelper : ISubnetHelper
    {
        public IPAddress GetOwnAddressInSameSubnet(IPAddress address)
        {
            foreach (var networkInterface in NetworkInterface.GetAllNetworkInterfaces())
            {
                if (networkInterface.NetworkInterfaceType == NetworkInterfaceType.Loopback) continue;

                foreach (var unicastIPAddressInformation in networkInterface.GetIPProperties().UnicastAddresses)
                {
                    if (this.IsInSameSubnet(address, unicastIPAddressInformation.Address, unicastIPAddressInformation.IPv4Mask))
                        return unicastIPAddressInformation.Address;
                }
            }

            throw new Exception("Own IP address in the same subnet as " + address + " not found.");
        }

        private bool IsInSameSubnet(IPAddress address, IPAddress otherAddress, IPAddress subnetMask)
        {
            var network1 = GetNetworkAddress(otherAddress, subnetMask);
            var network2 = GetNetworkAddress(address, subnetMask);

            // A null network means the address and mask differ in byte length, such as an IPv6
            // address against a four-byte mask, so that pair cannot match.
            if (network1 == null || network2 == null) return false;

            return network1.Equals(network2);
        }

        private IPAddress GetNetworkAddress(IPAddress address, IPAddress subnetMask)
        {
            var ipAdressBytes = address.GetAddressBytes();
            var subnetMaskBytes = subnetMask.GetAddressBytes();

            if (ipAdressBytes.Length != subnetMaskBytes.Length)
                return null;

            var broadcastAddress = new byte[ipAdressBytes.Length];

            for (var i = 0; i < broadcastAddress.Length; i++)
            {
                broadcastAddress[i] = (byte)(ipAdressBytes[i] & subnetMaskBytes[i]);
            }

            return new IPAddress(broadcastAddress);
        }
    }
}
