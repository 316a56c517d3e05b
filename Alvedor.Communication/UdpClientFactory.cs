/*
 * Creates UDP clients that exchange strings, using the factory's encoding for every client it
 * creates. Each wrapper binds a UdpClient to the requested local port. It decodes the whole buffer
 * of each received datagram into text, paired with the sender's endpoint, and encodes each
 * outgoing string into a single datagram.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;

namespace Alvedor.Communication
{
    internal class UdpClientFactory : IUdpClientFactory
    {
        #region constructor

        public UdpClientFactory(Encoding messageEncoding)
        {
            if (messageEncoding == null)
                throw new ArgumentNullException("messageEncoding");

            this._messageEncoding = messageEncoding;
        }

        #endregion

        #region variables

        private readonly Encoding _messageEncoding;

        #endregion

        #region interface implementation

        public IUdpClient Create(int serverPort)
        {
            return new UdpClientWrapper(serverPort, this._messageEncoding);
        }

        #endregion

        #region inner classes

        private class UdpClientWrapper : IUdpClient
        {
            public UdpClientWrapper(int bindingPort, Encoding messageEncoding)
            {
                if (messageEncoding == null)
                    throw new ArgumentNullException("messageEncoding");

                // Port 0 binds to a free port chosen by the system; binding throws a
                // SocketException if the port is already in use.
                this._udpClient = new UdpClient(bindingPort);
                this._messageEncoding = messageEncoding;
            }

            private readonly Encoding _messageEncoding;

            private readonly UdpClient _udpClient;

            #region interface implementation

            public async Task<UdpResponse> ReceiveAsync()
            {
                var response = await this._udpClient.ReceiveAsync();
                return new UdpResponse(this._messageEncoding.GetString(response.Buffer), response.RemoteEndPoint);
            }

            public void Send(string message, IPEndPoint endPoint)
            {
                var bytes = this._messageEncoding.GetBytes(message);

                this._udpClient.Send(bytes, bytes.Length, endPoint);
            }

            /// <summary>
            /// Disposing the UdpClient closes its socket and ends any pending receive with an
            /// exception; the discovery listener relies on this to stop.
            /// </summary>
            public void Dispose()
            {
                ((IDisposable)this._udpClient).Dispose();
            }

            #endregion
        }

        #endregion
    }
}
