/*
 * Contract for finding a server by broadcast and for answering such searches until the returned
 * handle is disposed.
 */
using System;

namespace Alvedor.Communication
{
    public interface ICommunicationServerDiscovery
    {
        #region methods

        Uri FindServerViaBroadcast(TimeSpan retryInterval, TimeSpan timeout);

        IDisposable SetupServerDiscoveryListener(int communicationServerPort);

        #endregion
    }
}
