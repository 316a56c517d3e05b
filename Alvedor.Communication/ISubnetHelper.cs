/*
 * Finds this host's own IP address that lies in the same subnet as a given address.
 */
using System.Net;

namespace Alvedor.Communication
{
    internal interface ISubnetHelper
    {
        #region methods

        IPAddress GetOwnAddressInSameSubnet(IPAddress address);

        #endregion
    }
}
