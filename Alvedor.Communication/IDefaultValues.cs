/*
 * Read-only view of the communication defaults: ports, message encoding, string comparer, search
 * retry interval and server response timeout.
 */
using System;
using System.Text;

namespace Alvedor.Communication
{
    public interface IDefaultValues
    {
        int ServerDiscoveryPort { get; }

        int ServerPort { get; }

        Encoding MessageEncoding { get; }

        StringComparer StringComparer { get; }

        TimeSpan SearchRetryInterval { get; }

        TimeSpan ServerResponseTimeout { get; }
    }
}
