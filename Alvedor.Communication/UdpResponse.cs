/*
 * Pairs a message text with the IP endpoint it belongs to. The constructor sets both values, and
 * nothing outside the class can change them afterwards.
 */
using System.Net;

namespace Alvedor.Communication
{
    internal class UdpResponse
    {
        #region constructor

        public UdpResponse(string message, IPEndPoint remoteEndPoint)
        {
            this.Message = message;
            this.RemoteEndPoint = remoteEndPoint;
        }

        #endregion

        #region properties

        public string Message { get; private set; }

        public IPEndPoint RemoteEndPoint { get; private set; }

        #endregion
    }
}
